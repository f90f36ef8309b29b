/*
 * Holds the company-level values of one batch file and stores them in or reads them from MySQL
 * through stored procedures. GCompanyInsert sends all the properties except RowId and StatusId,
 * using the caller's connection and transaction, and returns the procedure's first result value as
 * a string. GetCompanyRecords needs only BatchFileId and returns a filled DataSet. Both methods
 * release their command, adapter and DataSet through the private dispose helpers in a finally
 * block.
 */
using System;
using MySql.Data.MySqlClient;
using System.Data;

namespace rennoVex
{
    public class GafCompany
    {
        // Definitions
        private int _RowId;
        /// <summary>
        /// This is the key for GetCompanyRecords and is also sent with the insert, so it must be
        /// set before either call.
        /// </summary>
        private int _BatchFileId;
        /// <summary>
        /// Both ids are sent with the insert alongside the batch file id; the read does not use
        /// them.
        /// </summary>
        private int _BatchCompId;
        private int _BatchSwId;
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        /// <summary>
        /// The period bounds and the creation date are strings, passed to the procedure exactly as
        /// set.
        /// </summary>
        private string _PrdStart;
        private string _PrdEnd;
        private string _GafCreateDate;
        private string _GafVersion;

        // Properties
        public int RowId { get => _RowId; set => _RowId = value; }
        public int BatchFileId { get => _BatchFileId; set => _BatchFileId = value; }
        public int BatchCompanyId { get => _BatchCompId; set => _BatchCompId = value; }
        public int BatchSoftwareId { get => _BatchSwId; set => _BatchSwId = value; }
        public int StatusId { get => _StatusId; set => _StatusId = value; }
        public int UserId { get => _UserId; set => _UserId = value; }
        public string RecordIdentifier { get => _RecordId; set => _RecordId = value; }
        public string PeriodStart { get => _PrdStart; set => _PrdStart = value; }
        public string PeriodEnd { get => _PrdEnd; set => _PrdEnd = value; }
        public string GafCreationDate { get => _GafCreateDate; set => _GafCreateDate = value; }
        public string GafVersion { get => _GafVersion; set => _GafVersion = value; }

        // ------------------------------------------------------------------------------------
        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // A disposal failure is rethrown as a plain Exception with the same message and inner
            // exception.
            try
            {
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    // Setting the ref argument to null clears the caller's variable, so a repeat
                    // call skips it.
                    oCmd = null;
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
        }

        // ------------------------------------------------------------------------------------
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

        // ------------------------------------------------------------------------------------
        private void DataSet_Dispose(ref DataSet oDS, bool aClearDataSet = false)
        {
            try
            {
                if (oDS != null)
                {
                    // Every caller here leaves the flag at false, so only Dispose is called.
                    if (aClearDataSet == true)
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

        // ------------------------------------------------------------------------------------
        // GetCompanyRecords 
        // ------------------------------------------------------------------------------------
        public DataSet GetCompanyRecords(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // This command has no transaction attached, unlike the one in GCompanyInsert.
                oCmd = new MySqlCommand("GetCompanyRecords", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill opens a closed connection and closes it again afterwards. Each result set
                // from the procedure becomes one table.
                oDA.Fill(oDS);

                return oDS;

            }
            catch (Exception ex)
            {
                // The original exception type and stack trace are replaced by a plain Exception
                // with the same message and inner exception.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // Runs after the return value is taken, and disposes the DataSet, adapter and
                // command in that order.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        // ------------------------------------------------------------------------------------
        // GCompanyInsert
        // ------------------------------------------------------------------------------------
        public string GCompanyInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sRowId = null;

            try
            {
                // Attaching the caller's transaction ties this insert to that transaction's commit
                // or rollback. The connection and transaction are passed by ref but never
                // reassigned here.
                oCmd = new MySqlCommand("GCompanyInsert", oCnn, oTrxns);

                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aBatchCompId", _BatchCompId);
                oCmd.Parameters.AddWithValue("aBatchSwId", _BatchSwId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aPrdStart", _PrdStart);
                oCmd.Parameters.AddWithValue("aPrdEnd", _PrdEnd);
                oCmd.Parameters.AddWithValue("aGafCreateDate", _GafCreateDate);
                // The procedure parameter is named aGafVer while the field is _GafVersion; the
                // name here is what must match the procedure.
                oCmd.Parameters.AddWithValue("aGafVer", _GafVersion);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);


                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill is used so the single value the procedure returns can be read from a table.
                oDA.Fill(oDS);

                // With no result set, the method returns null.
                if (oDS.Tables.Count > 0)
                {
                    // The first cell of the first row comes back as text, for example 5 as "5" and
                    // NULL as an empty string. An empty table makes Rows[0] throw, and the catch
                    // rewraps that error.
                    sRowId = oDS.Tables[0].Rows[0][0].ToString();
                }

                return sRowId;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                sRowId = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
    }
}
