/*
 * Holds one ledger entry in private fields exposed through properties and talks to MySQL through
 * two stored procedures. GetLedgerRecords reads rows using only the batch file id, on the bare
 * connection and outside any transaction. G2LedgerInsert sends every entry field except the row id
 * and status id, inside a transaction the caller owns, and returns one scalar as a string. Both
 * methods build a command, fill a DataSet through an adapter, and release everything through the
 * private Dispose helpers in their finally blocks.
 */
using System;

using MySql.Data.MySqlClient;

using System.Data;

namespace rennoVex
{
    public class Gaf2Ledger
    {
        #region PROPERTIES
        /// <summary>
        /// _RowId and _StatusId are not sent by either method. _BatchFileId is the only field
        /// GetLedgerRecords reads, so it must be set before that call.
        /// </summary>
        private int _RowId;
        private int _BatchFileId;
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        /// <summary>
        /// The transaction date is held as a string and passed through unparsed.
        /// </summary>
        private string _TrxnDate;
        private string _AcctId;
        private string _AcctType;
        private string _AcctName;
        private string _TrxnDesc;
        private string _EntityName;
        private string _TrxnId;
        private string _SourceDocId;
        private string _SourceType;
        /// <summary>
        /// Debit, credit and running balance are decimal and are sent as given; this class never
        /// computes the running balance from debits and credits.
        /// </summary>
        private decimal _DebitAmt;
        private decimal _CreditAmt;
        private decimal _RunningBal;
        #endregion

        #region PRIVATE ROUTINES

        /// <summary>
        /// Passing by ref lets the helper null the caller's variable after Dispose. A null argument
        /// is skipped, so it is safe to call on a command that was never created.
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
            catch (Exception myEx)
            {
                // The rethrown exception is a base Exception carrying the original message and the
                // caught exception's InnerException, not the caught exception itself.
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }
        /// <summary>
        /// Same null-check, dispose and clear sequence as the command helper, for the adapter.
        /// </summary>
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
            catch (Exception myEx)
            {
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }
        /// <summary>
        /// aClearDataSet defaults to false, and no call in this class passes true, so Clear is
        /// never reached here.
        /// </summary>
        private void DataSet_Dispose(ref DataSet oDS, Boolean aClearDataSet = false)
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
            catch (Exception myEx)
            {
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }

        #endregion

        #region INTERFACE ROUTINES

        /// <summary>
        /// Needs only BatchFileId set. No transaction is attached, so the read does not see rows
        /// inserted in an uncommitted transaction unless the server's isolation allows it.
        /// </summary>
        public System.Data.DataSet GetLedgerRecords(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                oCmd = new MySqlCommand("GetLedgerRecords", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;

                // Unlike the insert parameters, this name carries an "@" prefix.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();

                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                // The caller receives this same DataSet object, which the finally block then
                // passes to DataSet_Dispose. The ref null there clears only the local variable,
                // not the returned reference.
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

        /// <summary>
        /// Needs oCnn open and usable with oTrxns. Neither ref argument is reassigned. Returns the
        /// first value of the first result set as text, or null if the procedure yields no result
        /// set.
        /// </summary>
        public string G2LedgerInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string vReturn = null;

            try
            {
                // The command runs the named procedure inside the caller's transaction, so a
                // caller rollback also removes this insert.
                oCmd = new MySqlCommand("G2LedgerInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                // Fifteen parameters are sent without "@" prefixes. _AcctType is included here,
                // and each name must match a parameter of the procedure.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aTrxnDate", _TrxnDate);
                oCmd.Parameters.AddWithValue("aAcctId", _AcctId);
                oCmd.Parameters.AddWithValue("aAcctType", _AcctType);
                oCmd.Parameters.AddWithValue("aAcctName", _AcctName);
                oCmd.Parameters.AddWithValue("aTrxnDesc", _TrxnDesc);
                oCmd.Parameters.AddWithValue("aEntityName", _EntityName);
                oCmd.Parameters.AddWithValue("aTrxnId", _TrxnId);
                oCmd.Parameters.AddWithValue("aSourceDocId", _SourceDocId);
                oCmd.Parameters.AddWithValue("aSourceType", _SourceType);
                oCmd.Parameters.AddWithValue("aDebitAmt", _DebitAmt);
                oCmd.Parameters.AddWithValue("aCreditAmt", _CreditAmt);
                oCmd.Parameters.AddWithValue("aRunningBal", _RunningBal);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();

                // Fill runs the procedure and adds one table to oDS for each result set it
                // returns.
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                // With no result set, vReturn stays null. Otherwise a first value of 305 comes
                // back as "305", and a database NULL as an empty string. A first table with no
                // rows makes Rows[0] throw, and the catch rewraps that exception.
                if (oDS.Tables.Count > 0)
                {
                    vReturn = oDS.Tables[0].Rows[0][0].ToString();
                }

                return vReturn;

            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // The returned string is already fixed, so nulling vReturn has no effect on the
                // caller. Cleanup then runs on the dataset, the adapter and the command, on every
                // exit path.
                vReturn = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        #endregion

        #region PROPERTIES

        /// <summary>
        /// Properties are unvalidated pass-throughs; RowId and StatusId are carried only for
        /// callers.
        /// </summary>
        public int RowId
        {
            get
            {
                return _RowId;
            }
            set
            {
                _RowId = value;
            }
        }
        public int BatchFileId
        {
            get
            {
                return _BatchFileId;
            }
            set
            {
                _BatchFileId = value;
            }
        }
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
        public string RecordIdentifier
        {
            get
            {
                return _RecordId;
            }
            set
            {
                _RecordId = value;
            }
        }
        public string TransactionDate
        {
            get
            {
                return _TrxnDate;
            }
            set
            {
                _TrxnDate = value;
            }
        }
        public string AccountId
        {
            get
            {
                return _AcctId;
            }
            set
            {
                _AcctId = value;
            }
        }
        /// <summary>
        /// AccountType is sent to G2LedgerInsert as aAcctType.
        /// </summary>
        public string AccountType
        {
            get
            {
                return _AcctType;
            }
            set
            {
                _AcctType = value;
            }
        }
        public string AccountName
        {
            get
            {
                return _AcctName;
            }
            set
            {
                _AcctName = value;
            }
        }
        public string TransactionDescription
        {
            get
            {
                return _TrxnDesc;
            }
            set
            {
                _TrxnDesc = value;
            }
        }
        public string EntityName
        {
            get
            {
                return _EntityName;
            }
            set
            {
                _EntityName = value;
            }
        }
        public string TransactionId
        {
            get
            {
                return _TrxnId;
            }
            set
            {
                _TrxnId = value;
            }
        }
        public string SourceDocumentId
        {
            get
            {
                return _SourceDocId;
            }
            set
            {
                _SourceDocId = value;
            }
        }
        public string SourceType
        {
            get
            {
                return _SourceType;
            }
            set
            {
                _SourceType = value;
            }
        }
        public decimal DebitAmount
        {
            get
            {
                return _DebitAmt;
            }
            set
            {
                _DebitAmt = value;
            }
        }
        public decimal CreditAmount
        {
            get
            {
                return _CreditAmt;
            }
            set
            {
                _CreditAmt = value;
            }
        }
        /// <summary>
        /// The running balance is stored and sent exactly as set; nothing in this class derives it.
        /// </summary>
        public decimal RunningBalance
        {
            get
            {
                return _RunningBal;
            }
            set
            {
                _RunningBal = value;
            }
        }
        #endregion
    }
}
