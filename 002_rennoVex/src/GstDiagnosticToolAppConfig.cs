/*
 * Holds one configuration key/value pair, a user id and an integer selector, and moves them to and
 * from MySQL through two stored procedures. Callers set the properties first. They then call
 * AppConfigInsertUpdate with an open connection and transaction, or GetAppConfig with an open
 * connection; each call reads the fields as they stand at that moment. Both calls build a
 * stored-procedure command, fill a new DataSet through an adapter and return it. In a finally
 * block they pass the DataSet, adapter and command to the private dispose helpers, and any failure
 * surfaces as a new Exception carrying the original message.
 */
using MySql.Data.MySqlClient;
using System;
using System.Data;
namespace rennoVex
{
    public class GstDiagnosticToolAppConfig
    {
        #region "Declaration"
        private int _DoWhat;
        private int _UserId;
        private string _AppKey;
        private string _AppVal;
        public int DoWhat { get { return _DoWhat; } set { _DoWhat = value; } }
        public int UserId { get { return _UserId; } set { _UserId = value; } }
        public string AppKey
        {
            get
            {
                return _AppKey;
            }
            set
            {
                _AppKey = value;
            }
        }
        public string AppValue
        {
            get
            {
                return _AppVal;
            }
            set
            {
                _AppVal = value;
            }
        }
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

        #region "Insert"
        /// <summary>
        /// The command joins the caller's transaction, so commit or rollback stays with the caller.
        /// Each result set the procedure selects becomes one table of the returned DataSet, and a
        /// procedure that selects nothing yields a DataSet with no tables.
        /// </summary>
        public DataSet AppConfigInsertUpdate(ref MySqlConnection oCnn, ref MySqlTransaction oTrxn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                oCmd = new MySqlCommand("AppConfigInsertUpdate", oCnn, oTrxn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aAppKey", _AppKey);
                oCmd.Parameters.AddWithValue("@aAppValue", _AppVal);
                oCmd.Parameters.AddWithValue("@aUserId", _UserId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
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
        #region "Get"
        /// <summary>
        /// Sends only _DoWhat and _AppKey; AppValue and UserId play no part here, and no
        /// transaction is given to the command.
        /// </summary>
        public DataSet GetAppConfig(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                oCmd = new MySqlCommand("GetAppConfig", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oCmd.Parameters.AddWithValue("@aAppKey", _AppKey);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion
    }
}
