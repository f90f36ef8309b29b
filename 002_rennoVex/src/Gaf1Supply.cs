/*
 * Holds the values of one supply line in private fields, exposed one-to-one through public
 * properties, and inserts them through the stored procedure G1SupplyInsert. A caller fills the
 * properties, then calls G1SupplyInsert with an open connection and a transaction it owns. The
 * values become procedure parameters, and the first value of the first result set comes back as a
 * string. Committing or rolling back is left to the caller. Private helpers dispose the command,
 * adapter and dataset in the finally block on both success and failure.
 */
using System;

using MySql.Data.MySqlClient;

using System.Data;

namespace rennoVex
{
    public class Gaf1Supply
    {
        #region PROPERTIES
        /// <summary>
        /// _RowId and _StatusId are only held and exposed; the insert sends every other field,
        /// including _CountryName, as one parameter each.
        /// </summary>
        private int _RowId;
        private int _BatchFileId;
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        private string _CustName;
        private string _CustBrn;
        /// <summary>
        /// The invoice date is a string here and is passed to the procedure unparsed, so any date
        /// format check happens outside this class.
        /// </summary>
        private string _InvDate;
        private string _InvNo;
        private string _LineNo;
        private string _ProdDesc;
        private string _TaxCode;
        private string _CountryName;
        private string _ForeignCurrCode;
        /// <summary>
        /// Supply amounts are decimal, so exact decimal values are kept without binary
        /// floating-point rounding.
        /// </summary>
        private decimal _SupplyValueMyr;
        private decimal _SupplyGstAmt;
        private decimal _ForeignCurrSupplyValue;
        private decimal _ForeignCurrSupplyGstAmt;
        #endregion

        #region PRIVATE ROUTINES

        /// <summary>
        /// The ref parameter lets the helper set the caller's variable to null after Dispose; a
        /// null argument is skipped, so calling it for a command that was never built does nothing.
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
                // The rethrown Exception keeps only the message and the caught exception's
                // InnerException, so callers see the base Exception type and lose the original
                // stack trace.
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }
        /// <summary>
        /// Adapter counterpart of the command helper: null is skipped, otherwise the adapter is
        /// disposed and the caller's reference cleared.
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
        /// With the default aClearDataSet of false, which the only call here relies on, the dataset
        /// is disposed without its tables being cleared first.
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
        /// Requires oCnn to be open and usable with oTrxns, since the command enlists in that
        /// transaction. The ref parameters are only read and never reassigned. Returns the
        /// procedure's first returned value as text, or null if it returns no result set.
        /// </summary>
        public string G1SupplyInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string vReturn = null;

            try
            {
                // The procedure is called by name, as CommandType.StoredProcedure requires.
                // Running inside oTrxns means a rollback by the caller also undoes this insert.
                oCmd = new MySqlCommand("G1SupplyInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                // Sixteen parameters are sent, named without an "@" prefix. Each name has to match
                // the procedure's own parameter names for the value to bind.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aCustName", _CustName);
                oCmd.Parameters.AddWithValue("aCustBrn", _CustBrn);
                oCmd.Parameters.AddWithValue("aInvDate", _InvDate);
                oCmd.Parameters.AddWithValue("aInvNo", _InvNo);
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

                // The adapter serves only to run the procedure and load each result set it selects
                // into its own table of oDS.
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                // No result set leaves vReturn null. Otherwise the first column of the first row
                // is returned as text: a row holding 12 gives "12", and a database NULL gives an
                // empty string. An empty first table makes Rows[0] throw, which is rewrapped
                // below.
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
                // Clearing vReturn here cannot alter the value already being returned. The three
                // disposals follow in order: dataset, adapter, then command.
                vReturn = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        #endregion

        #region PROPERTIES

        /// <summary>
        /// Each property only reads or writes its field; no validation happens, and RowId and
        /// StatusId are not used by the insert.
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
        /// <summary>
        /// CustomerName backs _CustName, which is sent as aCustName; public names and parameter
        /// names differ throughout this class.
        /// </summary>
        public string CustomerName
        {
            get
            {
                return _CustName;
            }
            set
            {
                _CustName = value;
            }
        }
        public string CustomerBrn
        {
            get
            {
                return _CustBrn;
            }
            set
            {
                _CustBrn = value;
            }
        }
        public string InvoiceDate
        {
            get
            {
                return _InvDate;
            }
            set
            {
                _InvDate = value;
            }
        }
        public string InvoiceNumber
        {
            get
            {
                return _InvNo;
            }
            set
            {
                _InvNo = value;
            }
        }
        public string LineNumber
        {
            get
            {
                return _LineNo;
            }
            set
            {
                _LineNo = value;
            }
        }
        public string ProductDescription
        {
            get
            {
                return _ProdDesc;
            }
            set
            {
                _ProdDesc = value;
            }
        }
        public string TaxCode
        {
            get
            {
                return _TaxCode;
            }
            set
            {
                _TaxCode = value;
            }
        }
        /// <summary>
        /// CountryName is sent as aCountryName, alongside the foreign-currency code and amounts.
        /// </summary>
        public string CountryName
        {
            get
            {
                return _CountryName;
            }
            set
            {
                _CountryName = value;
            }
        }
        public string ForeignCurrencyCode
        {
            get
            {
                return _ForeignCurrCode;
            }
            set
            {
                _ForeignCurrCode = value;
            }
        }
        /// <summary>
        /// SupplyValueMyr and the two foreign-currency amounts below are sent independently; no
        /// exchange-rate conversion or GST calculation happens in this class.
        /// </summary>
        public decimal SupplyValueMyr
        {
            get
            {
                return _SupplyValueMyr;
            }
            set
            {
                _SupplyValueMyr = value;
            }
        }
        public decimal SupplyGstAmount
        {
            get
            {
                return _SupplyGstAmt;
            }
            set
            {
                _SupplyGstAmt = value;
            }
        }
        public decimal ForeignCurrencySupplyValue
        {
            get
            {
                return _ForeignCurrSupplyValue;
            }
            set
            {
                _ForeignCurrSupplyValue = value;
            }
        }
        public decimal ForeignCurrencySupplyGstAmount
        {
            get
            {
                return _ForeignCurrSupplyGstAmt;
            }
            set
            {
                _ForeignCurrSupplyGstAmt = value;
            }
        }
        #endregion
    }
}
