/*
 * Records validation errors found in a batch file and reads them back. BatchFileErrorInsert sends
 * one error's batch file id, line number, description, offending line text, reference number and
 * record identifier to a stored procedure inside the caller's transaction and returns the first
 * cell it selects. GetProblemSummary queries by batch file id, and GetProblemDetails sends that id
 * plus the error description; each hands back the filled DataSet. All three build parameters from
 * the backing fields at call time, so the properties must be set before each call. Their ADO.NET
 * objects are released through the private ref helpers.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;

namespace rennoVex
{
    public class BatchFileErrors
    {
        #region "GET/SET Definition"

        private int _DoWhat;
        public int DoWhat { get { return _DoWhat; } set { _DoWhat = value; } }

        private int _RowId;
        public int RowId { get { return _RowId; } set { _RowId = value; } }

        /// <summary>
        /// BatchFileId is the key shared by all three public methods: the insert stores it and both
        /// reads send it as aBatchFileId.
        /// </summary>
        private int _BatchFileId;
        public int BatchFileId { get { return _BatchFileId; } set { _BatchFileId = value; } }

        private int _LineNo;
        public int LineNumber { get { return _LineNo; } set { _LineNo = value; } }

        /// <summary>
        /// The error description is stored by the insert and also sent by GetProblemDetails, so the
        /// same property serves as both the stored value and a query argument.
        /// </summary>
        private string _ErrDesc;
        public string ErrorDescription { get { return _ErrDesc; } set { _ErrDesc = value; } }

        private string _ErrLine;
        public string ErrorLine { get { return _ErrLine; } set { _ErrLine = value; } }

        private string _RefNo;
        public string ReferenceNumber { get { return _RefNo; } set { _RefNo = value; } }

        private string _RecordId;
        public string RecordIdentifier { get { return _RecordId; } set { _RecordId = value; } }

        # endregion
        //=========================================================================
        #region "Dispose of Resources"

        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // The command comes in by ref, so nulling it clears the caller's variable too; a null
            // command is left alone.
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
                // Rethrown as a plain Exception with the caught message and that exception's
                // InnerException, so the original exception type does not reach the caller.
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
                    // Clear runs only when asked for; every call in this class passes no flag, so
                    // tables are never cleared here.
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
        #region "Get Problem Detais"
        public DataSet GetProblemDetails(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // No transaction is passed to this read command, unlike BatchFileErrorInsert; the
                // connection is taken by ref but never reassigned.
                oCmd = new MySqlCommand("GetProblemDetails", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // The read methods write parameter names with an @ prefix, while the insert uses
                // bare names; each name must stay in step with the procedure argument it feeds.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("@aErrDesc", _ErrDesc);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill adds one table per result set the procedure returns, and the caller
                // receives all of them in order. If the connection is closed, the adapter opens it
                // for this call and closes it again.
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                // This runs after the return value has been taken. With the default flag the
                // tables are not cleared, and only the local reference is nulled, so the DataSet
                // the caller holds still has its rows.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================

        //=========================================================================
        #region "Get Problem Summary"
        public DataSet GetProblemSummary(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                oCmd = new MySqlCommand("GetProblemSummary", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // Only the batch file id goes to this procedure; the error description set for
                // GetProblemDetails is not sent here.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // The summary comes back exactly as the procedure shapes it; this method does no
                // counting or grouping of its own.
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================

        //=========================================================================
        #region "Batch File Insert Update"
        public string BatchFileErrorInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string oRetVal = null;
            try

            {
                // The command joins the caller's transaction, so each error row commits or rolls
                // back together with whatever else the caller writes in it, and the connection
                // must already be open.
                oCmd = new MySqlCommand("BatchFileErrorInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                // _LineNo goes as an int. The other error fields are strings passed as they stand,
                // so filling them from the failing record before the call is the caller's job.
                oCmd.Parameters.AddWithValue("aLineNo", _LineNo);
                oCmd.Parameters.AddWithValue("aErrDesc", _ErrDesc);
                oCmd.Parameters.AddWithValue("aErrLine", _ErrLine);
                oCmd.Parameters.AddWithValue("aRefNo", _RefNo);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                // A procedure that selects nothing leaves Tables empty and the method returns
                // null.
                if (oDS.Tables.Count > 0)
                {
                    // The first cell becomes the result: a first row starting with 5 gives "5". A
                    // result table without rows makes Rows[0] throw, and the catch rethrows it.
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
                // Nulling oRetVal here does not change the value already being returned.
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
