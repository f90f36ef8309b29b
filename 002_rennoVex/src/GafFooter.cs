/*
 * Holds the closing totals of one batch file (three record counts and seven summed amounts) and
 * stores or reads them through MySQL stored procedures. The class does not compute any count or
 * sum; GFooterInsert sends the values exactly as the caller set them, inside the caller's
 * connection and transaction, and returns the procedure's first returned value as a string.
 * GetFooterRecords uses only BatchFileId and returns the DataSet filled from its procedure. Both
 * methods hand their command, adapter and DataSet to the private dispose helpers in a finally
 * block.
 */
using System;
using MySql.Data.MySqlClient;
using System.Data;

namespace rennoVex
{
    public class GafFooter
    {
        // Definitions
        private int _RowId;
        /// <summary>
        /// The only value the read sends, and the first parameter of the insert.
        /// </summary>
        private int _BatchFileId;
        /// <summary>
        /// _StatusId and _RowId are never sent to the database by either method here.
        /// </summary>
        private int _StatusId;
        private int _UserId;
        /// <summary>
        /// The three counts are plain ints set by the caller; nothing here compares them with the
        /// stored rows.
        /// </summary>
        private int _PurchaseCount;
        private int _SupplyCount;
        private int _LedgerCount;

        private string _RecordId;
        /// <summary>
        /// All seven totals are decimal and are bound as decimal parameters, so no floating-point
        /// conversion happens before they reach the procedure.
        /// </summary>
        private decimal _SumPurchaseAmt;
        private decimal _SumPurchaseGstAmt;
        private decimal _SumSupplyAmt;
        private decimal _SumSupplyGstAmt;
        private decimal _SumDebitAmt;
        private decimal _SumCreditAmt;
        private decimal _SumClosingBal;

        // Properties
        public int RowId { get => _RowId; set => _RowId = value; }
        public int BatchFileId { get => _BatchFileId; set => _BatchFileId = value; }
        public int StatusId { get => _StatusId; set => _StatusId = value; }
        public int UserId { get => _UserId; set => _UserId = value; }
        public int PurchaseCount { get => _PurchaseCount; set => _PurchaseCount = value; }
        public int SupplyCount { get => _SupplyCount; set => _SupplyCount = value; }
        public int LedgerCount { get => _LedgerCount; set => _LedgerCount = value; }
        public string RecordIdentifier { get => _RecordId; set => _RecordId = value; }
        public decimal SumPurchaseAmount { get => _SumPurchaseAmt; set => _SumPurchaseAmt = value; }
        public decimal SumPurchaseGstAmount { get => _SumPurchaseGstAmt; set => _SumPurchaseGstAmt = value; }
        public decimal SumSupplyAmount { get => _SumSupplyAmt; set => _SumSupplyAmt = value; }
        public decimal SumSupplyGstAmount { get => _SumSupplyGstAmt; set => _SumSupplyGstAmt = value; }
        public decimal SumDebitAmount { get => _SumDebitAmt; set => _SumDebitAmt = value; }
        public decimal SumCreditAmount { get => _SumCreditAmt; set => _SumCreditAmt = value; }
        public decimal SumClosingBalance { get => _SumClosingBal; set => _SumClosingBal = value; }

        // ------------------------------------------------------------------------------------
        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // A failure while disposing comes out as a plain Exception with the original message
            // and inner exception.
            try
            {
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    // With a ref parameter, this nulls the caller's own variable, so calling the
                    // helper again on it does nothing.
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
                    // No call in this class sets the flag, so the DataSet is only disposed, not
                    // cleared first.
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
        // GetFooterRecords 
        // ------------------------------------------------------------------------------------
        public DataSet GetFooterRecords(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // No transaction is bound to this command, unlike the insert.
                oCmd = new MySqlCommand("GetFooterRecords", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // No property other than BatchFileId affects what this returns.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill opens a closed connection and closes it afterwards, and leaves an open one
                // open. Each result set becomes a table in oDS.
                oDA.Fill(oDS);

                return oDS;

            }
            catch (Exception ex)
            {
                // Callers get a plain Exception that keeps the message and inner exception but not
                // the original type or stack trace.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // Runs once the return value is fixed, and disposes the DataSet, then the adapter,
                // then the command.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        // ------------------------------------------------------------------------------------
        // GFooterInsert
        // ------------------------------------------------------------------------------------
        public string GFooterInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sRowId = null;

            try
            {
                // The caller's transaction is bound to the command, so the footer row is committed
                // or rolled back with the rest of the caller's writes. The caller owns the
                // connection and the transaction.
                oCmd = new MySqlCommand("GFooterInsert", oCnn, oTrxns);

                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                // Each count is sent just before its two sums, for purchases, supplies and then
                // the ledger. Names are bound by name and must match the procedure's parameters.
                oCmd.Parameters.AddWithValue("aPurchaseCount", _PurchaseCount);
                oCmd.Parameters.AddWithValue("aSumPurchaseAmt", _SumPurchaseAmt);
                oCmd.Parameters.AddWithValue("aSumPurchaseGstAmt", _SumPurchaseGstAmt);
                oCmd.Parameters.AddWithValue("aSupplyCount", _SupplyCount);
                oCmd.Parameters.AddWithValue("aSumSupplyAmt", _SumSupplyAmt);
                oCmd.Parameters.AddWithValue("aSumSupplyGstAmt", _SumSupplyGstAmt);
                oCmd.Parameters.AddWithValue("aLedgerCount", _LedgerCount);
                oCmd.Parameters.AddWithValue("aSumDebitAmt", _SumDebitAmt);
                oCmd.Parameters.AddWithValue("aSumCreditAmt", _SumCreditAmt);
                oCmd.Parameters.AddWithValue("aSumClosingBal", _SumClosingBal);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill, rather than a non-query call, lets the returned value be read from the
                // first table.
                oDA.Fill(oDS);

                // If the procedure returns no result set, sRowId stays null and null is returned.
                if (oDS.Tables.Count > 0)
                {
                    // The first cell of the first row is converted with ToString, for example 9
                    // gives "9" and NULL gives an empty string. If the first table has no rows,
                    // Rows[0] throws and the catch rethrows it as a plain Exception.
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
