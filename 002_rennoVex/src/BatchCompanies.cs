/*
 * Holds one company's name, registration number, GST number and user id and writes them through
 * the BatchCompanyInsertUpdate stored procedure inside a transaction the caller supplies. The
 * caller sets the properties first, because the insert method reads the backing fields only when
 * it builds its parameters. It runs the procedure through a data adapter and returns the first
 * cell of the first result table as text. Three private helpers take the command, adapter and data
 * set by ref, dispose them and null the caller's variable.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;

namespace rennoVex
{
    public class BatchCompanies
    {
        #region "GET/SET Definition"

        private int _RowId;
        public int RowId { get { return _RowId; } set { _RowId = value; } }

        private int _StatusId;
        public int StatusId { get { return _StatusId; } set { _StatusId = value; } }

        private int _UserId;
        public int UserId { get { return _UserId; } set { _UserId = value; } }

        private string _CompName;
        public string CompanyName { get { return _CompName; } set { _CompName = value; } }

        private string _CompBrn;
        public string CompanyBRN { get { return _CompBrn; } set { _CompBrn = value; } }

        private string _CompGstNo;
        public string CompanyGstNumber { get { return _CompGstNo; } set { _CompGstNo = value; } }

        # endregion
        //=========================================================================
        #region "Dispose of Resources"

        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // Because the command comes in by ref, nulling it here also clears the caller's local;
            // a null command is skipped, so calling this before the command exists does nothing.
            try
            {
                //Make sure we clean up the SqlCommand object in memory.
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    oCmd = null;
                }
            }
            catch (Exception et)
            {
                // Any failure is rethrown as a plain Exception carrying the same message and the
                // caught exception's InnerException, so callers see type Exception rather than the
                // original type.
                throw new Exception(et.Message, et.InnerException);
            }
        }
        private void MySqlDataAdapter_Dispose(ref MySqlDataAdapter oDA)
        {
            try
            {
                //Make sure we clean up the SqlDataAdapter object in memory.
                if (oDA != null)
                {
                    oDA.Dispose();
                    oDA = null;
                }
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
        }
        private void DataSet_Dispose(ref DataSet oDS, bool aClearDataSet = false)
        {
            try
            {
                //Make sure we clean up the DataSet object in memory.
                if (oDS != null)
                {
                    // Clear runs only when aClearDataSet is true; the call in
                    // BatchCompanyInsertUpdate takes the default false.
                    if (aClearDataSet) { oDS.Clear(); }
                    oDS.Dispose();
                    oDS = null;
                }
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
        }
        //-------------------------------------------------------------------------
        #endregion
        //=========================================================================
        //=========================================================================
        #region "Batch File Insert Update"
        public string BatchCompanyInsertUpdate(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string oRetVal = null;
            try

            {
                // Binding the command to oTrxns makes the procedure call part of the caller's
                // transaction, so the connection must already be open and own that transaction,
                // and the caller decides whether to commit or roll back.
                oCmd = new MySqlCommand("BatchCompanyInsertUpdate", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("aCompName", _CompName);
                oCmd.Parameters.AddWithValue("aCompBRN", _CompBrn);
                oCmd.Parameters.AddWithValue("aCompGstNo", _CompGstNo);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill is used rather than a non-query call so that whatever the procedure selects
                // comes back in oDS as one table per result set.
                oDA.Fill(oDS);
                if (oDS.Tables.Count > 0)
                {
                    // Only the first cell is read. For example, a first row starting with 17 gives
                    // "17". A result table with no rows makes Rows[0] throw, which the catch below
                    // rethrows. No result table at all leaves the return value null.
                    oRetVal = oDS.Tables[0].Rows[0][0].ToString();
                }
                return oRetVal;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                // The return value is already fixed before finally runs, so nulling oRetVal and
                // disposing the locals here does not change what the caller receives.
                oRetVal = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion
        //=========================================================================

    }
}
