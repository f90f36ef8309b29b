/*
 * Holds one purchase record in memory and moves it to and from MySQL through stored procedures. To
 * store it, a caller fills the properties and calls G2PurchaseInsert with its own open connection
 * and transaction, and gets back the first value the procedure returns as a string. To read, a
 * caller sets BatchFileId and calls GetPurchaseRecords, which fills a DataSet with whatever that
 * procedure returns for the batch. Both methods build a command, run it through a data adapter's
 * Fill, and pass their command, adapter and DataSet to the private dispose helpers in a finally
 * block.
 */
using System;
using MySql.Data.MySqlClient;
using System.Data;

namespace rennoVex
{
    public class Gaf2Purchase
    {
        // Definitions
        private int _RowId;
        /// <summary>
        /// GetPurchaseRecords reads only this field, and the insert sends it first, so set it
        /// before calling either method.
        /// </summary>
        private int _BatchFileId;
        /// <summary>
        /// Neither method sends _StatusId or _RowId to the database; they only pass through the
        /// properties.
        /// </summary>
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        private string _SuppName;
        private string _SuppBrn;
        private string _SuppGstNo;
        /// <summary>
        /// Both dates are kept as strings and go to the procedure unparsed, so their format is
        /// whatever the caller set.
        /// </summary>
        private string _InvDate;
        private string _PostDate;
        private string _InvNo;
        private string _ImpDeclarNo;
        private string _LineNo;
        private string _ProdDesc;
        private string _TaxCode;
        private string _ForeignCurrCode;
        /// <summary>
        /// The four amounts are decimal and are bound as decimal parameters, so this side does no
        /// floating-point rounding.
        /// </summary>
        private decimal _PurchaseValueMyr;
        private decimal _PurchaseGstAmt;
        private decimal _ForeignCurrPurchaseValue;
        private decimal _ForeignCurrPurchaseGstAmt;

        // Properties
        public int RowId { get => _RowId; set => _RowId = value; }
        public int BatchFileId { get => _BatchFileId; set => _BatchFileId = value; }
        public int StatusId { get => _StatusId; set => _StatusId = value; }
        public int UserId { get => _UserId; set => _UserId = value; }
        public string RecordIdentifier { get => _RecordId; set => _RecordId = value; }
        public string SupplierName { get => _SuppName; set => _SuppName = value; }
        public string SupplierBrn { get => _SuppBrn; set => _SuppBrn = value; }
        public string SupplierGstNumber { get => _SuppGstNo; set => _SuppGstNo = value; }
        public string InvoiceDate { get => _InvDate; set => _InvDate = value; }
        public string PostingDate { get => _PostDate; set => _PostDate = value; }
        public string InvoiceNumber { get => _InvNo; set => _InvNo = value; }
        public string ImportDeclarationNumber { get => _ImpDeclarNo; set => _ImpDeclarNo = value; }
        public string LineNumber { get => _LineNo; set => _LineNo = value; }
        public string ProductDescription { get => _ProdDesc; set => _ProdDesc = value; }
        public string TaxCode { get => _TaxCode; set => _TaxCode = value; }
        public string ForeignCurrencyCode { get => _ForeignCurrCode; set => _ForeignCurrCode = value; }
        public decimal PurchaseValueMyr { get => _PurchaseValueMyr; set => _PurchaseValueMyr = value; }
        public decimal PurchaseGstAmount { get => _PurchaseGstAmt; set => _PurchaseGstAmt = value; }
        public decimal ForeignCurrencyPurchaseValue { get => _ForeignCurrPurchaseValue; set => _ForeignCurrPurchaseValue = value; }
        public decimal ForeignCurrencyPurchaseGstAmount { get => _ForeignCurrPurchaseGstAmt; set => _ForeignCurrPurchaseGstAmt = value; }

        // ------------------------------------------------------------------------------------
        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // Any failure during disposal comes out as a plain Exception that carries the original
            // message and inner exception, the same way the public methods report errors.
            try
            {
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    // The parameter is ref, so this sets the caller's own variable to null, and a
                    // second call on it does nothing.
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
                    // Every call in this class passes only the reference, so the flag stays false
                    // and only Dispose runs.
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
        // GetPurchaseRecords 
        // ------------------------------------------------------------------------------------
        public DataSet GetPurchaseRecords(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // No transaction is attached to this command, unlike the insert.
                oCmd = new MySqlCommand("GetPurchaseRecords", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // The batch id is the only input. The other properties have no effect on the
                // result.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill opens the connection if it is closed and closes it again afterwards, and
                // leaves an already open connection open. Each result set becomes one table in
                // oDS.
                oDA.Fill(oDS);

                return oDS;

            }
            catch (Exception ex)
            {
                // Callers get a new Exception with the original message and inner exception, not
                // the original exception type or its stack trace.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // The finally block runs after the return value has been taken. It releases the
                // DataSet, the adapter and the command, in that order.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        // ------------------------------------------------------------------------------------
        // G2PurchaseInsert
        // ------------------------------------------------------------------------------------
        public string G2PurchaseInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sRowId = null;

            try
            {
                // Binding the command to the caller's transaction makes this insert commit or roll
                // back together with the caller's other writes. The caller owns both the
                // connection and the transaction; this method receives them by ref but never
                // reassigns them.
                oCmd = new MySqlCommand("G2PurchaseInsert", oCnn, oTrxns);

                oCmd.CommandType = CommandType.StoredProcedure;
                // These names are matched by name to the stored procedure's parameters, so they
                // must agree with its definition.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aSuppName", _SuppName);
                oCmd.Parameters.AddWithValue("aSuppBrn", _SuppBrn);
                oCmd.Parameters.AddWithValue("aSuppGstNo", _SuppGstNo);
                oCmd.Parameters.AddWithValue("aInvDate", _InvDate);
                oCmd.Parameters.AddWithValue("aPostDate", _PostDate);
                oCmd.Parameters.AddWithValue("aInvNo", _InvNo);
                oCmd.Parameters.AddWithValue("aImpDeclarNo", _ImpDeclarNo);
                oCmd.Parameters.AddWithValue("aLineNo", _LineNo);
                oCmd.Parameters.AddWithValue("aProdDesc", _ProdDesc);
                oCmd.Parameters.AddWithValue("aPurchaseValueMyr", _PurchaseValueMyr);
                oCmd.Parameters.AddWithValue("aPurchaseGstAmt", _PurchaseGstAmt);
                oCmd.Parameters.AddWithValue("aTaxCode", _TaxCode);
                oCmd.Parameters.AddWithValue("aForeignCurrCode", _ForeignCurrCode);
                oCmd.Parameters.AddWithValue("aForeignCurrPurchaseValue", _ForeignCurrPurchaseValue);
                oCmd.Parameters.AddWithValue("aForeignCurrPurchaseGstAmt", _ForeignCurrPurchaseGstAmt);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);


                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill is used rather than a non-query call so the value the procedure selects
                // back can be read.
                oDA.Fill(oDS);

                // If the procedure returns no result set, sRowId stays null and the method returns
                // null.
                if (oDS.Tables.Count > 0)
                {
                    // Takes the first column of the first row as text. An integer 42 comes back as
                    // "42" and a database NULL as an empty string. If the first table has no rows,
                    // Rows[0] throws and the catch rethrows it.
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
