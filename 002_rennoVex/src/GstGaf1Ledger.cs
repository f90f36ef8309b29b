/*
 * Holds one ledger entry in private fields exposed through properties and inserts it through the
 * stored procedure G1LedgerInsert. A caller sets the properties, then calls G1LedgerInsert with an
 * open connection and a transaction it owns. The method sends the fields as parameters and returns
 * the first value of the first result set as a string. It leaves commit or rollback to the caller.
 * There is no account-type field and no read method; the private Dispose helpers release the
 * command, adapter and dataset in the finally block.
 */
using System;

using MySql.Data.MySqlClient;

using System.Data;

namespace rennoVex
{
    public class GstGaf1Ledger
    {
        #region PROPERTIES
        /// <summary>
        /// _RowId and _StatusId are held for callers only; each remaining field becomes one
        /// procedure parameter.
        /// </summary>
        private int _RowId;
        private int _BatchFileId;
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        /// <summary>
        /// The transaction date is a string, so no date parsing or format check happens here.
        /// </summary>
        private string _TrxnDate;
        private string _AcctId;
        private string _AcctName;
        private string _TrxnDesc;
        private string _EntityName;
        private string _TrxnId;
        private string _SourceDocId;
        private string _SourceType;
        /// <summary>
        /// Debit, credit and running balance are decimal and sent unchanged; the running balance is
        /// not computed from the other two here.
        /// </summary>
        private decimal _DebitAmt;
        private decimal _CreditAmt;
        private decimal _RunningBal;
        #endregion

        #region PRIVATE ROUTINES

        /// <summary>
        /// The ref parameter lets the helper clear the caller's variable after Dispose; null input
        /// is skipped.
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
                // Rethrows a base Exception with the original message and the caught exception's
                // InnerException, so the original type and stack trace are lost.
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }
        /// <summary>
        /// Adapter version of the same null-check, dispose and clear sequence.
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
        /// Clear runs only when aClearDataSet is true; the single call in this class uses the
        /// default of false.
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
        /// The command is bound to oCnn and oTrxns, so the connection must be open and usable with
        /// that transaction. Neither ref argument is reassigned. Returns the procedure's first
        /// value as text, or null when no result set is returned.
        /// </summary>
        public string G1LedgerInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string vReturn = null;

            try
            {
                // Calling the procedure inside oTrxns makes the insert part of the caller's
                // transaction.
                oCmd = new MySqlCommand("G1LedgerInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                // Fourteen parameters are sent, named without an "@" prefix to match the
                // procedure's parameter names.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aTrxnDate", _TrxnDate);
                oCmd.Parameters.AddWithValue("aAcctId", _AcctId);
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

                // Fill executes the procedure and loads each result set it returns into its own
                // table of oDS.
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                // No result set means null is returned. Otherwise the first column of the first
                // row is returned as text, so 88 becomes "88" and a database NULL becomes an empty
                // string. A result set with no rows throws on Rows[0], and the catch rewraps it.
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
                // The return value is already evaluated, so nulling vReturn is invisible to the
                // caller. The dataset, adapter and command are then disposed in that order.
                vReturn = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        #endregion

        #region PROPERTIES

        /// <summary>
        /// Each property only stores or returns its field; RowId and StatusId do not reach the
        /// insert.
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
        /// Sent as aRunningBal exactly as set.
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
