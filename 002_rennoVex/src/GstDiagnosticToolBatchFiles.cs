/*
 * Models one uploaded batch file and runs every stored-procedure query the diagnostic pages need
 * about it. BatchFileInsertUpdate writes the file's row id, action code, name, version, user,
 * company id, software id and error count inside the caller's transaction and returns the
 * procedure's first result cell as text. Every other public method is a read that fills and
 * returns a DataSet. All reads except GetBatchFiles send RowId as aBatchFileId, the Detect methods
 * also send DoWhat, and GetBatchFiles searches by DoWhat, file name, company name and software
 * version. Each method reads the backing fields at call time, so the properties must be set first.
 */
using System;
using System.Data;
using MySql.Data.MySqlClient;


namespace rennoVex
{
    public class GstDiagnosticToolBatchFiles
    {
        #region "GET/SET Definition"

        /// <summary>
        /// Sent as aDoWhat to the four Detect methods, BatchFileInsertUpdate and GetBatchFiles;
        /// what each value selects is not decided in this class.
        /// </summary>
        private int _DoWhat;
        public int DoWhat { get { return _DoWhat; } set { _DoWhat = value; } }

        /// <summary>
        /// The key for this object: every read except GetBatchFiles sends it as aBatchFileId, and
        /// the insert sends it as aRowId.
        /// </summary>
        private int _RowId;
        public int RowId { get { return _RowId; } set { _RowId = value; } }

        /// <summary>
        /// The company and software are linked by these ids on write, so BatchCompanies and
        /// BatchSoftware rows must exist and their ids be known before BatchFileInsertUpdate runs.
        /// </summary>
        private int _BatchCompId;
        public int BatchCompanyId { get { return _BatchCompId; } set { _BatchCompId = value; } }

        private int _BatchSwId;
        public int BatchSoftwareId { get { return _BatchSwId; } set { _BatchSwId = value; } }

        /// <summary>
        /// Passed as aErrCount by the insert, so the count must be final before the write if the
        /// stored row is to match the errors recorded.
        /// </summary>
        private int _ErrCount;
        public int ErrorCount { get { return _ErrCount; } set { _ErrCount = value; } }

        private int _StatusId;
        public int StatusId { get { return _StatusId; } set { _StatusId = value; } }

        private int _UserId;
        public int UserId { get { return _UserId; } set { _UserId = value; } }

        /// <summary>
        /// Held as a decimal and sent as aFileVer, so the version reaches the parameter without
        /// binary floating-point rounding.
        /// </summary>
        private decimal _FileVer;
        public decimal FileVersion { get { return _FileVer; } set { _FileVer = value; } }

        private string _FileName;
        public string FileName { get { return _FileName; } set { _FileName = value; } }

        /// <summary>
        /// Section is sent by GetCompareDetails and GetCompareSummary; TaxCode only by
        /// GetCompareDetails.
        /// </summary>
        private string _Section;
        public string Section { get { return _Section; } set { _Section = value; } }

        private string _TaxCode;
        public string TaxCode { get { return _TaxCode; } set { _TaxCode = value; } }

        /// <summary>
        /// CompanyName and SoftwareVersion are search values for GetBatchFiles;
        /// BatchFileInsertUpdate links company and software by their ids instead.
        /// </summary>
        private string _CompName;
        public string CompanyName { get { return _CompName; } set { _CompName = value; } }

        private string _SoftVer;
        public string SoftwareVersion { get { return _SoftVer; } set { _SoftVer = value; } }

        # endregion
        //=========================================================================
        #region "Dispose of Resources"

        private void MySqlCommand_Dispose(ref MySqlCommand oCmd)
        {
            // Takes the command by ref so disposing also nulls the caller's variable; a null
            // command is skipped.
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
                // Any failure is rethrown as a plain Exception with the caught message and its
                // InnerException.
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
                    // Clear runs only when requested, and no call in this class requests it.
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
        #region "Get Compare Record Count"
        public DataSet GetCompareRecordCount(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // Read commands carry no transaction. If the connection is closed, the adapter's
                // Fill opens it for the call and closes it afterwards; an open connection is left
                // open.
                oCmd = new MySqlCommand("GetCompareRecordCount", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // RowId supplies aBatchFileId here, so this object's RowId must be the batch
                // file's id before any read.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                // The counts come back as whatever tables the procedure selects; nothing is summed
                // here.
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                // Runs after the DataSet has been handed back; without the clear flag its tables
                // keep their rows, and only the local is nulled.
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
        //=========================================================================
        #region "Detect Ledgered Invoice"
        public DataSet DetectLedgerInvoice(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // The ledgered, unledgered, duplicate and invalid-tax-code checks share one shape:
                // the same two arguments, batch file id and DoWhat, differing only in the
                // procedure they call.
                oCmd = new MySqlCommand("DetectLedgerInvoice", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                // DoWhat travels with the file id, so the same check can return different results
                // for the same file depending on the value set before the call.
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
        //=========================================================================
        #region "Detect Unledgered Invoice"
        public DataSet DetectUnledgerInvoice(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // Same arguments as DetectLedgerInvoice; only the procedure name differs.
                oCmd = new MySqlCommand("DetectUnledgerInvoice", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================


        //=========================================================================
        #region "Detect Duplicate Invoice"
        public DataSet DetectDuplicateInvoice(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // Duplicate detection is left entirely to the procedure; this method only forwards
                // the file id and DoWhat.
                oCmd = new MySqlCommand("DetectDuplicateInvoice", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
        //=========================================================================
        #region "Detect Invalid Tax Code - Taxable Line"
        public DataSet DetectInvalidTaxCode(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // The invalid-tax-code check also takes the file id and DoWhat; the TaxCode
                // property is not sent here.
                oCmd = new MySqlCommand("DetectInvalidTaxCode", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================

        //=========================================================================
        #region "Get Filename"
        public DataSet GetFileName(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // Only the file id is sent, so whatever name is stored for RowId is what comes
                // back, independent of the FileName property.
                oCmd = new MySqlCommand("GetFileName", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
    

        //=========================================================================
        #region "Get Compare Details"
        public DataSet GetCompareDetails(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                oCmd = new MySqlCommand("GetCompareDetails", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                // Details narrow by Section and TaxCode as well as the file id, so both properties
                // must be set, or left as intended, before each call.
                oCmd.Parameters.AddWithValue("@aSection", _Section);
                oCmd.Parameters.AddWithValue("@aTaxCode", _TaxCode);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
        //=========================================================================
        #region "Get Compare Summary"
        public DataSet GetCompareSummary(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                oCmd = new MySqlCommand("GetCompareSummary", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // The summary takes the file id and Section but not TaxCode, so one summary covers
                // every tax code in the section.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oCmd.Parameters.AddWithValue("@aSection", _Section);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================
        //=========================================================================
        #region "Get Comparison Result"
        public DataSet GetComparisonResults(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                oCmd = new MySqlCommand("GetComparisonResults", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                // Takes the file id alone; every comparison table the procedure returns for that
                // file goes back to the caller.
                oCmd.Parameters.AddWithValue("@aBatchFileId", _RowId);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion 
        //=========================================================================

        //=========================================================================
        #region "Batch File Insert Update"
        public string BatchFileInsertUpdate(ref MySqlConnection oCnn, ref MySqlTransaction oTrxns)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            string oRetVal = null;
            try

            {
                // The write joins the caller's transaction, so the connection must already be open
                // and own oTrxns, and the caller commits or rolls back.
                oCmd = new MySqlCommand("BatchFileInsertUpdate", oCnn, oTrxns);
                oCmd.CommandType = CommandType.StoredProcedure;
                // Row id and DoWhat go together, which lets the procedure tell which row and which
                // action the call refers to.
                oCmd.Parameters.AddWithValue("aRowId", _RowId);
                oCmd.Parameters.AddWithValue("aDoWhat", _DoWhat);
                oCmd.Parameters.AddWithValue("aFileName", _FileName);
                oCmd.Parameters.AddWithValue("aFileVer", _FileVer);
                oCmd.Parameters.AddWithValue("aUserId", _UserId);
                // The company and software ids come from the rows written by BatchCompanies and
                // BatchSoftware.
                oCmd.Parameters.AddWithValue("aBatchCompId", _BatchCompId);
                oCmd.Parameters.AddWithValue("aBatchSwId", _BatchSwId);
                oCmd.Parameters.AddWithValue("aErrCount", _ErrCount);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                oDA.Fill(oDS);
                // A procedure that selects no result set leaves Tables empty and the method
                // returns null.
                if (oDS.Tables.Count > 0)
                {
                    // The first cell is the result: a first row starting with 128 gives "128". A
                    // result table with no rows makes Rows[0] throw, and the catch rethrows it.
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
                // Nulling oRetVal cannot change the already-evaluated return value.
                oRetVal = null;
                DataSet_Dispose(ref oDS);
                MySqlDataAdapter_Dispose(ref oDA);
                MySqlCommand_Dispose(ref oCmd);
            }
        }
        //-------------------------------------------------------------------------
        #endregion
        //=========================================================================

        //=========================================================================
        #region "Batch Files (Get)"
        public DataSet GetBatchFiles(ref MySqlConnection oCnn)
        {
            MySqlCommand oCmd = null;
            MySqlDataAdapter oDA = null;
            DataSet oDS = null;
            try
            {
                // GetBatchFiles is the only read that does not send RowId; it searches by the
                // fields below instead.
                oCmd = new MySqlCommand("GetBatchFiles", oCnn);
                oCmd.CommandType = CommandType.StoredProcedure;
                oCmd.Parameters.AddWithValue("@aDoWhat", _DoWhat);
                oCmd.Parameters.AddWithValue("@aFileName", _FileName);
                oCmd.Parameters.AddWithValue("@aCompName", _CompName);
                // _SoftVer goes out as aVerSw, the same argument name BatchSoftware uses for its
                // version string.
                oCmd.Parameters.AddWithValue("@aVerSw", _SoftVer);
                oDA = new MySqlDataAdapter();
                oDS = new DataSet();
                oDA.SelectCommand = oCmd;
                // One table is added per result set, and the whole DataSet is returned to the
                // caller.
                oDA.Fill(oDS);
                return oDS;
            }
            catch (Exception et)
            {
                throw new Exception(et.Message, et.InnerException);
            }
            finally
            {
                // Cleanup after the return value is taken; the caller's DataSet keeps its tables
                // because no clear is requested.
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
