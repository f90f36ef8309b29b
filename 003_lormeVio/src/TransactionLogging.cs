/*
 * Appends a timestamped message to a log file chosen by action type, in a "Transaction Logs"
 * folder under the application's base directory. The entry is built as one string and written
 * through a StreamWriter opened in append mode. The finally block closes the writer even if
 * writing fails.
 */
using System;
using System.IO;

namespace lormeVio
{
    public class TransactionLogging
    {
        public void WriteTrxnLog(string aMessage, string aVersionNumber, string aActionType)
        {
            string sPath = null;
            string sLogEntry = null;
            StreamWriter oStream = null;

            try
            {
                sPath = AppDomain.CurrentDomain.BaseDirectory;
                sPath = sPath + "\\Transaction Logs\\";
                if (!Directory.Exists(sPath)) { Directory.CreateDirectory(sPath); }

                sLogEntry = "Date Time: " + DateTime.Now.ToString("yyyy-MM-dd, hh:mm:ss tt") + "\r\n";
                sLogEntry = sLogEntry + "Version Number: " + aVersionNumber + "\r\n";
                sLogEntry = sLogEntry + "Action Type: " + aActionType + "\r\n";
                sLogEntry = sLogEntry + "Message: " + aMessage + "\r\n\r\n";

                // The action type is upper-cased and trimmed to form the file name, so "deposit "
                // and "DEPOSIT" both write to Transaction-DEPOSIT.log; a null action type throws
                // here, before any file is opened.
                oStream = new StreamWriter(sPath + "\\" + "Transaction-" + aActionType.ToUpper().Trim() + ".log", true);
                oStream.WriteLine(sLogEntry);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            finally
            {
                sPath = null;
                sLogEntry = null;
                if (oStream != null)
                {
                    oStream.Close();
                    oStream.Dispose();
                    oStream = null;
                }
            }
        }
    }
}
