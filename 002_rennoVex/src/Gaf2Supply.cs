/*
 * Holds one supply record and writes it to, or reads its batch from, MySQL through stored
 * procedures. For storage, the caller sets the properties and calls G2SupplyInsert inside its own
 * connection and transaction, and receives the procedure's first returned value as a string. For
 * reading, only BatchFileId is needed before GetSupplyRecords fills a DataSet from the procedure
 * of the same name. Each public method creates a command, an adapter and a DataSet, runs Fill, and
 * hands the three objects to the private dispose helpers in its finally block.
 */
using System;
using MySql.Data.MySqlClient;
using System.Data;

namespace rennoVex
{
    public class Gaf2Supply
    {
        // Definitions
        private int _RowId;
        /// <summary>
        /// This is the only value GetSupplyRecords sends, and it is the first parameter of the
        /// insert.
        /// </summary>
        private int _BatchFileId;
        /// <summary>
        /// _StatusId and _RowId are never sent to the database by either method in this class.
        /// </summary>
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        private string _CustName;
        private string _CustBrn;
        private string _CustGstNo;
        /// <summary>
        /// The invoice date stays a string all the way to the procedure; nothing here checks or
        /// parses its format.
        /// </summary>
        private string _InvDate;
        private string _InvNo;
        private string _ExpDeclarNo;
        private string _LineNo;
        private string _ProdDesc;
        private string _TaxCode;
        /// <summary>
        /// The country name is a supply-only value; it is bound in the insert just before the
        /// currency fields.
        /// </summary>
        private string _CountryName;
        private string _ForeignCurrCode;
        /// <summary>
        /// The MYR and foreign-currency amounts are decimal and reach the procedure as decimal
        /// parameters.
        /// </summary>
        private decimal _SupplyValueMyr;
        private decimal _SupplyGstAmt;
        private decimal _ForeignCurrSupplyValue;
        private decimal _ForeignCurrSupplyGstAmt;

        // Properties
        public int RowId { get => _RowId; set => _RowId = value; }
        public int BatchFileId { get => _BatchFileId; set => _BatchFileId = value; }
        public int StatusId { get => _StatusId; set => _StatusId = value; }
        public int UserId { get => _UserId; set => _UserId = value; }
        public string RecordIdentifier { get => _RecordId; set => _RecordId = value; }
        public string CustomerName { get => _CustName; set => _CustName = value; }
        public string CustomerBrn { get => _CustBrn; set => _CustBrn = value; }
        public string CustomerGstNumber { get => _CustGstNo; set => _CustGstNo = value; }
        public string InvoiceDate { get => _InvDate; set => _InvDate = value; }
        public string InvoiceNumber { get => _InvNo; set => _InvNo = value; }
        public string ExportDeclarationNumber { get => _ExpDeclarNo; set => _ExpDeclarNo = value; }
        public string LineNumber { get => _LineNo; set => _LineNo = value; }
        public string ProductDescription { get => _ProdDesc; set => _ProdDesc = value; }
        public string TaxCode { get => _TaxCode; set => _TaxCode = value; }
        public string CountryName { get => _CountryName; set => _CountryName = value; }
        public string ForeignCurrencyCode { get => _ForeignCurrCode; set => _ForeignCurrCode = value; }
        public decimal SupplyValueMyr { get => _SupplyValueMyr; set => _SupplyValueMyr = value; }
        public decimal SupplyGstAmount { get => _SupplyGstAmt; set => _SupplyGstAmt = value; }
        public decimal ForeignCurrencySupplyValue { get => _ForeignCurrSupplyValue; set => _ForeignCurrSupplyValue = value; }
        public decimal ForeignCurrencySupplyGstAmount { get => _ForeignCurrSupplyGstAmt; set => _ForeignCurrSupplyGstAmt = value; }

        // ------------------------------------------------------------------------------------
        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // Wrapping the Dispose call means a failure here reaches the caller as a plain
            // Exception carrying the original message and inner exception.
            try
            {
                if (oCmd != null)
                {
                    oCmd.Dispose();
                    // Because the argument is ref, the caller's variable becomes null, so
                    // repeating the call on the same variable is a no-op.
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
                    // No call in this class sets the flag, so Clear is skipped and only Dispose
                    // runs.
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
        // GetSupplyRecords 
        // ------------------------------------------------------------------------------------
        public DataSet GetSupplyRecords(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;

            try
            {
                // This command has no transaction, so the read is not tied to any insert
                // transaction the caller holds.
                oCmd = new MySqlCommand("GetSupplyRecords", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // The other properties are ignored here, so BatchFileId must be set before this
                // call.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _BatchFileId);

                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // If the connection is closed, Fill opens it and closes it afterwards. Every
                // result set the procedure returns becomes a table in oDS.
                oDA.Fill(oDS);

                return oDS;

            }
            catch (Exception ex)
            {
                // The rethrow keeps the message and inner exception but replaces the original
                // exception type and stack trace.
                throw new Exception(ex.Message, ex.InnerException);
            }
            finally
            {
                // Runs after the return value is fixed, and disposes the DataSet, then the
                // adapter, then the command.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        // ------------------------------------------------------------------------------------
        // G2SupplyInsert
        // ------------------------------------------------------------------------------------
        public string G2SupplyInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string sRowId = null;

            try
            {
                // Taking the caller's transaction means this row is committed or rolled back
                // together with everything else the caller writes in it. The caller also keeps
                // ownership of the connection.
                oCmd = new MySqlCommand("G2SupplyInsert", oCnn, oTrxns);

                oCmd.CommandType = CommandType.StoredProcedure;
                // Each name must match a parameter of the stored procedure; values are bound by
                // name.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aCustName", _CustName);
                oCmd.Parameters.AddWithValue("aCustBrn", _CustBrn);
                oCmd.Parameters.AddWithValue("aCustGstNo", _CustGstNo);
                oCmd.Parameters.AddWithValue("aInvDate", _InvDate);
                oCmd.Parameters.AddWithValue("aInvNo", _InvNo);
                oCmd.Parameters.AddWithValue("aExpDeclarNo", _ExpDeclarNo);
                oCmd.Parameters.AddWithValue("aLineNo", _LineNo);
                oCmd.Parameters.AddWithValue("aProdDesc", _ProdDesc);
                oCmd.Parameters.AddWithValue("aSupplyValueMyr", _SupplyValueMyr);
                oCmd.Parameters.AddWithValue("aSupplyGstAmt", _SupplyGstAmt);
                oCmd.Parameters.AddWithValue("aTaxCode", _TaxCode);
                oCmd.Parameters.AddWithValue("aCountryName", _CountryName);
                oCmd.Parameters.AddWithValue("aForeignCurrCode", _ForeignCurrCode);
                oCmd.Parameters.AddWithValue("aForeignCurrSupplyValue", _ForeignCurrSupplyValue);
                oCmd.Parameters.AddWithValue("aForeignCurrSupplyGstAmt", _ForeignCurrSupplyGstAmt);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);


                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // Fill, rather than a non-query execution, lets the method read the row the
                // procedure returns.
                oDA.Fill(oDS);

                // No result set at all leaves sRowId null, so null is returned.
                if (oDS.Tables.Count > 0)
                {
                    // The first cell of the first table is returned as text, for example 17
                    // becomes "17" and NULL becomes an empty string. If that table is empty, the
                    // indexer throws, and the catch turns it into a plain Exception.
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
