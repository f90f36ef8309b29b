/*
 * Carries one record of numbered integer and decimal figures plus a file name, tied to a batch
 * file id, and exchanges it with MySQL through two stored procedures. TapReturnInsert sends the
 * batch file id, the file name, all figure fields and the user id inside the caller's transaction.
 * It returns the first cell of the first result table as a string, or null when no table comes
 * back. GetTapFile runs without a transaction, sends only the batch file id and _DoWhat, and
 * returns the filled DataSet. Both methods pass the DataSet, adapter and command to the private
 * dispose helpers in a finally block and rewrap failures in a new Exception.
 */
using MySql.Data.MySqlClient;
using System;
using System.Data;

namespace rennoVex
{
    public class GstTapReturns
    {
        private int _DoWhat;
        private int _RowId;
        private int _BatchFileId;
        /// <summary>
        /// The integer fields fill the gaps in the decimal numbering: B5 sits between C4 and C6,
        /// and I15, I17, I19, I21 and I23 sit between the even-numbered C fields.
        /// </summary>
        private int _B5;
        private int _I15;
        private int _I17;
        private int _I19;
        private int _I21;
        private int _I23;
        private int _StatusId;
        private int _UserId;

        /// <summary>
        /// Together with the integer fields above, these cover positions 1 through 25 exactly once:
        /// C1–C4, C6–C14, and C16, C18, C20, C22, C24, C25.
        /// </summary>
        private decimal _C1;
        private decimal _C2;
        private decimal _C3;
        private decimal _C4;
        private decimal _C6;
        private decimal _C7;
        private decimal _C8;
        private decimal _C9;
        private decimal _C10;
        private decimal _C11;
        private decimal _C12;
        private decimal _C13;
        private decimal _C14;
        private decimal _C16;
        private decimal _C18;
        private decimal _C20;
        private decimal _C22;
        private decimal _C24;
        private decimal _C25;
        /// <summary>
        /// Sent only by TapReturnInsert, as aFileName.
        /// </summary>
        private string _FileName;

        #region "Declaration"
        public int DoWhat { get { return _DoWhat; } set { _DoWhat = value; } }
        public int RowId { get { return _RowId; } set { _RowId = value; } }
        public int BatchFileId { get { return _BatchFileId; } set { _BatchFileId = value; } }
        public int B5 { get { return _B5; } set { _B5 = value; } }
        public int I15 { get { return _I15; } set { _I15 = value; } }
        public int I17 { get { return _I17; } set { _I17 = value; } }
        public int I19 { get { return _I19; } set { _I19 = value; } }
        public int I21 { get { return _I21; } set { _I21 = value; } }
        public int I23 { get { return _I23; } set { _I23 = value; } }
        public int StatusId { get { return _StatusId; } set { _StatusId = value; } }
        public int UserId { get { return _UserId; } set { _UserId = value; } }
        public decimal C1 { get { return _C1; } set { _C1 = value; } }
        public decimal C2 { get { return _C2; } set { _C2 = value; } }
        public decimal C3 { get { return _C3; } set { _C3 = value; } }
        public decimal C4 { get { return _C4; } set { _C4 = value; } }
        public decimal C6 { get { return _C6; } set { _C6 = value; } }
        public decimal C7 { get { return _C7; } set { _C7 = value; } }
        public decimal C8 { get { return _C8; } set { _C8 = value; } }
        public decimal C9 { get { return _C9; } set { _C9 = value; } }
        public decimal C10 { get { return _C10; } set { _C10 = value; } }
        public decimal C11 { get { return _C11; } set { _C11 = value; } }
        public decimal C12 { get { return _C12; } set { _C12 = value; } }
        public decimal C13 { get { return _C13; } set { _C13 = value; } }
        public decimal C14 { get { return _C14; } set { _C14 = value; } }
        public decimal C16 { get { return _C16; } set { _C16 = value; } }
        public decimal C18 { get { return _C18; } set { _C18 = value; } }
        public decimal C20 { get { return _C20; } set { _C20 = value; } }
        public decimal C22 { get { return _C22; } set { _C22 = value; } }
        public decimal C24 { get { return _C24; } set { _C24 = value; } }
        public decimal C25 { get { return _C25; } set { _C25 = value; } }
        public string FileName { get { return _FileName; } set { _FileName = value; } }
        #endregion
        #region "Method"
        /// <summary>
        /// Takes the variable by ref so that after disposing it can set the caller's own local to
        /// null; a null argument is skipped.
        /// </summary>
        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            try
            {
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    oCmd = null;
                }
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as a plain Exception holding the caught message and the
                // caught exception's inner exception.
                throw new Exception(ex.Message, ex.InnerException);
            }
        }
        private void MySqlDataAdapter_Dispose(ref MySqlDataAdapter oDA)
        {
            try
            {
                if (oDA != null)
                {
                    oDA.Dispose();
                    oDA = null;
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
        }
        /// <summary>
        /// aClearDataSet defaults to false, so the calls in this class dispose without clearing the
        /// tables first.
        /// </summary>
        private void DataSet_Dispose(ref DataSet oDS, bool aClearDataSet = false)
        {
            try
            {
                if (oDS != null)
                {
                    if (aClearDataSet)
                    {
                        oDS.Clear();
                    }
                    oDS.Dispose();
                    oDS = null;
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
        }
        #endregion

        #region "Get"        
        /// <summary>
        /// Reads by _BatchFileId and _DoWhat only; none of the figure fields, the file name or the
        /// user id are sent.
        /// </summary>
        public DataSet GetTapFile(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // No transaction is given to this command, unlike TapReturnInsert.
                oCmd = new MySqlCommand("GetTapFile", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Each result set the procedure selects becomes one table in oDS, in order; if it
                // selects nothing, the returned DataSet has no tables.
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception ex)
            {
                // Callers see type Exception whatever the provider threw; only the message and the
                // inner exception are carried over.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // Releases in reverse order of creation; each helper skips null, so a failure
                // before all three objects exist releases only those created.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion

        #region "Insert"

        /// <summary>
        /// The caller owns the connection and transaction and must commit or roll back afterwards.
        /// This method only runs the procedure inside that transaction and reads back one
        /// scalar-like result.
        /// </summary>
        public string TapReturnInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oda = null;
            DataSet oDs = null;
            string sRes = null;

            try
            {
                oCmd = new MySqlCommand("TapReturnInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aFileName", _FileName);
                oCmd.Parameters.AddWithValue("aC1", _C1);
                oCmd.Parameters.AddWithValue("aC2", _C2);
                oCmd.Parameters.AddWithValue("aC3", _C3);
                oCmd.Parameters.AddWithValue("aC4", _C4);
                oCmd.Parameters.AddWithValue("aB5", _B5);
                oCmd.Parameters.AddWithValue("aC6", _C6);
                oCmd.Parameters.AddWithValue("aC7", _C7);
                oCmd.Parameters.AddWithValue("aC8", _C8);
                oCmd.Parameters.AddWithValue("aC9", _C9);
                oCmd.Parameters.AddWithValue("aC10", _C10);
                oCmd.Parameters.AddWithValue("aC11", _C11);
                oCmd.Parameters.AddWithValue("aC12", _C12);
                oCmd.Parameters.AddWithValue("aC13", _C13);
                oCmd.Parameters.AddWithValue("aC14", _C14);
                oCmd.Parameters.AddWithValue("aI15", _I15);
                oCmd.Parameters.AddWithValue("aC16", _C16);
                oCmd.Parameters.AddWithValue("aI17", _I17);
                oCmd.Parameters.AddWithValue("aC18", _C18);
                oCmd.Parameters.AddWithValue("aI19", _I19);
                oCmd.Parameters.AddWithValue("aC20", _C20);
                oCmd.Parameters.AddWithValue("aI21", _I21);
                oCmd.Parameters.AddWithValue("aC22", _C22);
                oCmd.Parameters.AddWithValue("aI23", _I23);
                oCmd.Parameters.AddWithValue("aC24", _C24);
                oCmd.Parameters.AddWithValue("aC25", _C25);
                // The user id follows C25 as the last parameter.
                oCmd.Parameters.AddWithValue("aUserId", _UserId);

                oda = new MySqlDataAdapter();
                oDs = new DataSet();
                oda.SelectCommand = oCmd;
                oda.Fill(oDs);

                // When the procedure selects nothing there are no tables and sRes stays null.
                // Otherwise the first column of the first row is converted with ToString, so a
                // single cell holding 42 returns "42" and a DBNull cell returns an empty string. A
                // first table with no rows makes Rows[0] throw, and the catch below rewraps that
                // exception.
                if (oDs.Tables.Count > 0)
                {
                    sRes = oDs.Tables[0].Rows[0][0].ToString();
                }
                return sRes;
            }
            catch (Exception ex)
            {
                // The rethrown exception keeps the message and the caught exception's inner
                // exception.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                sRes = null;
                // Releases in reverse order of creation; each helper skips null, so a failure
                // before all three objects exist releases only those created.
                DataSet_Dispose(ref oDs);
                MySqlDataAdapter_Dispose(ref oda);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion
    }
}
