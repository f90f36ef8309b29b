/*
 * Stores a software version string with a user id and writes them through the
 * BatchSoftwareInsertUpdate stored procedure inside the caller's transaction. The single public
 * method reads the backing fields and fills a DataSet from the procedure's output. It returns the
 * first cell as text, or null when no result table comes back. The private helpers dispose the
 * command, adapter and data set through ref, so the method's locals end up null.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;

namespace rennoVex
{
    public class BatchSoftware
    {
        #region "GET/SET Definition"

        private int _RowId;
        public int RowId { get { return _RowId; } set { _RowId = value; } }

        private int _StatusId;
        public int StatusId { get { return _StatusId; } set { _StatusId = value; } }

        private int _UserId;
        public int UserId { get { return _UserId; } set { _UserId = value; } }

        /// <summary>
        /// The version travels as a string, so it reaches the procedure exactly as the caller set
        /// it, with no parsing or trimming here.
        /// </summary>
        private string _verSw;
        public string SoftwareVersion { get { return _verSw; } set { _verSw = value; } }

        # endregion
        //=========================================================================
        #region "Dispose of Resources"

        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // The ref parameter lets this helper null the caller's variable after disposing; a
            // null command is skipped.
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
                // Wraps the failure in a plain Exception with the same message and the caught
                // exception's InnerException.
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
                    // Clear happens only when aClearDataSet is true, which the call below never
                    // passes.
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
        public string BatchSoftwareInsertUpdate(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string oRetVal = null;
            try

            {
                // The transaction binds this write to the caller's unit of work, so the connection
                // must already be open and own oTrxns.
                oCmd = new MySqlCommand("BatchSoftwareInsertUpdate", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;
                // Only the version and user id are sent; RowId and StatusId are not part of this
                // call.
                oCmd.Parameters.AddWithValue("aVerSw", _verSw);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                if (oDS.Tables.Count > 0)
                {
                    // Example: a first row starting with 3 returns "3". A result table with no
                    // rows makes Rows[0] throw, which the catch rethrows.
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
                // The result is already on its way out, so nulling oRetVal here has no effect on
                // it.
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
