/*
 * Wraps one user record in settable fields and sends them to four MySQL stored procedures: insert
 * or update, delete, list and login. A caller fills the properties it needs and then calls one
 * method with a connection it owns. The write methods also take the caller's transaction, so
 * committing or rolling back stays with the caller. Each method fills a DataSet through a data
 * adapter, frees its own command, adapter and DataSet in a finally block, and rethrows any error
 * as a plain Exception.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;

namespace zalneDor
{
    /// <summary>
    /// The fields are only read when a method builds its parameters, so one instance can be reused
    /// by changing the properties between calls.
    /// </summary>
    public class GstDiagToolUsers
    {
        /// <summary>The modes of GetUsers: the list of users (one user is DoWhat 2).</summary>
        public enum EnumDoWhat
        {
            /// <summary>
            /// The enum is not the property's type, so a caller casts it, e.g. DoWhat =
            /// (int)EnumDoWhat.GetUsers gives 1.
            /// </summary>
            GetUsers = 1
        }

        /// <summary>
        /// Sent to GetUsers as the mode parameter; no other procedure receives it.
        /// </summary>
        public int DoWhat
        {
            get
            {
                return _DoWhat;
            }
            set
            {
                _DoWhat = value;
            }
        }
        private int _DoWhat;

        /// <summary>
        /// Sent as aRowId by InsertUpdateUser and GetUsers, and as aUserId by DeleteUser.
        /// </summary>
        public int UserId
        {
            get
            {
                return _UserId;
            }
            set
            {
                _UserId = value;
            }
        }
        private int _UserId;

        public int StatusId
        {
            get
            {
                return _StatusId;
            }
            set
            {
                _StatusId = value;
            }
        }
        private int _StatusId;

        /// <summary>
        /// Sent by both write methods alongside the row they change.
        /// </summary>
        public int UpdatedBy
        {
            get
            {
                return _UpdatedBy;
            }
            set
            {
                _UpdatedBy = value;
            }
        }
        private int _UpdatedBy;

        public bool LoggedOut
        {
            get
            {
                return _LoggedOut;
            }
            set
            {
                _LoggedOut = value;
            }
        }
        private bool _LoggedOut;

        public bool RestartApplication
        {
            get
            {
                return _RestartApplication;
            }
            set
            {
                _RestartApplication = value;
            }
        }
        private bool _RestartApplication;

        public string UserName
        {
            get
            {
                return _UserName;
            }
            set
            {
                _UserName = value;
            }
        }
        private string _UserName;

        /// <summary>
        /// Passed to the procedures exactly as set; nothing here hashes or checks it.
        /// </summary>
        public string UserPassword
        {
            get
            {
                return _UserPassword;
            }
            set
            {
                _UserPassword = value;
            }
        }
        private string _UserPassword;

        public string OldPassword
        {
            get
            {
                return _OldPassword;
            }
            set
            {
                _OldPassword = value;
            }
        }
        private string _OldPassword;

        public string LicenseNumber
        {
            get
            {
                return _LicenseNumber;
            }
            set
            {
                _LicenseNumber = value;
            }
        }
        private string _LicenseNumber;

        public DateTime LogInDateTime
        {
            get
            {
                return _LogInDateTime;
            }
            set
            {
                _LogInDateTime = value;
            }
        }
        /// <summary>
        /// Both dates default to the moment the instance was built, so they hold a time even if
        /// never set.
        /// </summary>
        private DateTime _LogInDateTime = DateTime.Now;

        public DateTime SageCoverExpiryDate
        {
            get
            {
                return _SageCoverExpiryDate;
            }
            set
            {
                _SageCoverExpiryDate = value;
            }
        }
        private DateTime _SageCoverExpiryDate = DateTime.Now;


        /// <summary>
        /// Taking the command by ref lets the null assignment clear the caller's variable, so a
        /// second call finds null and does nothing.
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
                // The new exception keeps only the message and the inner exception of the caught
                // one, so the caught exception's own type and stack trace are not carried on.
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

        private void DataSet_Dispose(ref DataSet oDS, bool aClearDataSet = false)
        {
            try
            {
                if (oDS != null)
                {
                    // Clear runs only when asked; the methods below call this with the default
                    // false, so rows are not emptied here.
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

        #region "UserInsertUpdate"
        /// <summary>
        /// Returns the first cell of the first result table as text, or null when the procedure
        /// returns no result set.
        /// </summary>
        public string InsertUpdateUser(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sResult = null;

            try
            {
                // Passing oTrxns enlists the command in the caller's transaction, which must
                // belong to oCnn.
                oCmd = new MySqlCommand("UserInsertUpdate", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                oCmd.Parameters.AddWithValue("aRowId", _UserId);
                oCmd.Parameters.AddWithValue("aUserName", _UserName);
                oCmd.Parameters.AddWithValue("aUserPwd", _UserPassword);
                oCmd.Parameters.AddWithValue("aOldPwd", _OldPassword);
                oCmd.Parameters.AddWithValue("aStatusId", _StatusId);
                oCmd.Parameters.AddWithValue("aUpdatedBy", _UpdatedBy);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill runs the procedure and adds one DataTable for each result set it returns.
                oDA.Fill(oDS);

                if (oDS.Tables.Count > 0)
                {
                    // If the procedure selects a single value, say 5, this gives "5"; a first
                    // table with no rows makes Rows[0] throw, and the catch block rewraps that.
                    sResult = oDS.Tables[0].Rows[0][0].ToString();
                }

                return sResult;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // The return value was already taken when the finally block starts, so clearing
                // sResult here does not change what the caller receives.
                sResult = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion


        #region "UserDelete"
        /// <summary>
        /// Follows the same steps as InsertUpdateUser, but sends only the user id and the updating
        /// user.
        /// </summary>
        public string DeleteUser(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sResult = null;

            try
            {
                oCmd = new MySqlCommand("UserDelete", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                oCmd.Parameters.AddWithValue("aUserId", _UserId);
                oCmd.Parameters.AddWithValue("aUpdatedBy", _UpdatedBy);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                if (oDS.Tables.Count > 0)
                {
                    sResult = oDS.Tables[0].Rows[0][0].ToString();
                }

                return sResult;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                sResult = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion


        #region "GetUsers"
        /// <summary>
        /// Runs without a transaction, so its read is not part of any write the caller has open.
        /// </summary>
        public DataSet GetUsers(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // DoWhat, UserId and UserName go to the procedure, which decides from the mode
                // which of them to use.
                oCmd = new MySqlCommand("GetUsers", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;

                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oCmd.Parameters.AddWithValue("@aRowId", _UserId);
                oCmd.Parameters.AddWithValue("@aUserName", _UserName);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // If oCnn is closed, Fill opens it and closes it again afterwards; if it is open
                // it is left open.
                oDA.Fill(oDS);

                return oDS;
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // The DataSet handed back was chosen before this runs; the null assignment only
                // clears the local, and Clear is not called, so the returned tables keep their
                // rows.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion


        #region "UserLogin"
        /// <summary>
        /// Sends only UserName and UserPassword and returns every result table the procedure gives,
        /// leaving the caller to decide from them whether the login succeeded.
        /// </summary>
        public DataSet UserLogin(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // The procedure name differs from the method name, so a search for UserLogin in
                // the database finds nothing.
                oCmd = new MySqlCommand("LoginUser", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;

                oCmd.Parameters.AddWithValue("@aUserName", _UserName);
                oCmd.Parameters.AddWithValue("@aUserPwd", _UserPassword);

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
                // Disposal happens in the same order as in the other methods: the DataSet, then
                // the adapter, then the command.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        #endregion

    }
}
