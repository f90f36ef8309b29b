/*
 * Holds the values of one purchase line in private fields, exposed one-to-one through public
 * properties, and writes them to MySQL with a single stored-procedure call. A caller sets the
 * properties, then calls G1PurchaseInsert with an open connection and a transaction it owns. The
 * method sends the fields as procedure parameters and reads back one value from the procedure's
 * first result set. It neither commits nor rolls back, so that stays with the caller. The three
 * private Dispose helpers release the command, adapter and dataset in the finally block, whether
 * the call succeeds or throws.
 */
using System;

using MySql.Data.MySqlClient;

using System.Data;

namespace rennoVex
{
    public class Gaf1Purchase
    {
        #region PROPERTIES
        /// <summary>
        /// _RowId and _StatusId are stored and exposed through properties but are never sent by
        /// G1PurchaseInsert; each other field here becomes exactly one procedure parameter.
        /// </summary>
        private int _RowId;
        private int _BatchFileId;
        private int _StatusId;
        private int _UserId;
        private string _RecordId;
        private string _SuppName;
        private string _SuppBrn;
        /// <summary>
        /// The invoice date is kept and sent as a string, so its format is not checked in this
        /// class and reaches the procedure as text.
        /// </summary>
        private string _InvDate;
        private string _InvNo;
        private string _ImpDeclarNo;
        private string _LineNo;
        private string _ProdDesc;
        private string _TaxCode;
        private string _ForeignCurrCode;
        /// <summary>
        /// Amounts are decimal, so values such as 0.10 are held exactly rather than rounded as
        /// binary floating point would be.
        /// </summary>
        private decimal _PurchaseValueMyr;
        private decimal _PurchaseGstAmt;
        private decimal _ForeignCurrPurchaseValue;
        private decimal _ForeignCurrPurchaseGstAmt;
        #endregion

        #region PRIVATE ROUTINES

        /// <summary>
        /// Takes the variable by ref so that, after disposing, it can set the caller's own variable
        /// to null. A null argument is skipped, so a command that was never created, or was already
        /// released, is a no-op.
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
                // Any failure is rethrown as a plain Exception with the same message and the
                // caught exception's InnerException, so the original exception type and stack
                // trace do not reach the caller.
                throw new Exception(myEx.Message, myEx.InnerException);
            }
        }
        /// <summary>
        /// Same pattern as MySqlCommand_Dispose, applied to the adapter: skip null, dispose, then
        /// null the caller's variable.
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
        /// aClearDataSet defaults to false, and the only call in this class omits it, so the tables
        /// are disposed without Clear being called first.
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
        /// The command is bound to both oCnn and oTrxns, so the connection must be open and usable
        /// with that transaction. Neither ref parameter is reassigned; the ref only passes the
        /// caller's variables through. The method returns the procedure's first value as text, or
        /// null when no result set comes back.
        /// </summary>
        public string G1PurchaseInsert(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string vReturn = null;

            try
            {
                // The command text is the procedure name, and StoredProcedure makes the connector
                // call it by name rather than run it as SQL; enlisting oTrxns puts the insert in
                // the caller's unit of work.
                oCmd = new MySqlCommand("G1PurchaseInsert", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;

                // Sixteen values are sent. Each name must match a parameter declared by the
                // procedure, and none carries an "@" prefix.
                oCmd.Parameters.AddWithValue("aBatchFileId", _BatchFileId);
                oCmd.Parameters.AddWithValue("aRecordId", _RecordId);
                oCmd.Parameters.AddWithValue("aSuppName", _SuppName);
                oCmd.Parameters.AddWithValue("aSuppBrn", _SuppBrn);
                oCmd.Parameters.AddWithValue("aInvDate", _InvDate);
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

                // The adapter only executes the procedure and collects what it selects back; Fill
                // adds one table to oDS for each result set.
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);

                // With no result set, vReturn stays null. Otherwise the result is the first column
                // of the first row as text: a returned row whose first value is 57 gives "57", and
                // a database NULL gives an empty string. A result set with no rows makes Rows[0]
                // throw, and the catch below rewraps that exception.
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
                // The return value is already fixed by this point, so clearing vReturn does not
                // change what the caller receives. Disposal then runs on the dataset, the adapter
                // and the command, in that order, on success and on failure.
                vReturn = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }

        #endregion

        #region PROPERTIES

        /// <summary>
        /// Each property is a plain pass-through with no validation; setting RowId or StatusId has
        /// no effect on the insert.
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
        /// <summary>
        /// Public names differ from field names, so RecordIdentifier backs _RecordId and feeds the
        /// aRecordId parameter.
        /// </summary>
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
        public string SupplierName
        {
            get
            {
                return _SuppName;
            }
            set
            {
                _SuppName = value;
            }
        }
        public string SupplierBrn
        {
            get
            {
                return _SuppBrn;
            }
            set
            {
                _SuppBrn = value;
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
        public string ImportDeclarationNumber
        {
            get
            {
                return _ImpDeclarNo;
            }
            set
            {
                _ImpDeclarNo = value;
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
        /// This value becomes aPurchaseValueMyr. The foreign-currency value and GST amount below
        /// are sent as separate parameters, and this class does no conversion between the two.
        /// </summary>
        public decimal PurchaseValueMyr
        {
            get
            {
                return _PurchaseValueMyr;
            }
            set
            {
                _PurchaseValueMyr = value;
            }
        }
        public decimal PurchaseGstAmount
        {
            get
            {
                return _PurchaseGstAmt;
            }
            set
            {
                _PurchaseGstAmt = value;
            }
        }
        public decimal ForeignCurrencyPurchaseValue
        {
            get
            {
                return _ForeignCurrPurchaseValue;
            }
            set
            {
                _ForeignCurrPurchaseValue = value;
            }
        }
        public decimal ForeignCurrencyPurchaseGstAmount
        {
            get
            {
                return _ForeignCurrPurchaseGstAmt;
            }
            set
            {
                _ForeignCurrPurchaseGstAmt = value;
            }
        }
        #endregion
    }
}
