/*
 * Appends a formatted exception report to a daily log file in an "Error Logs" folder under the
 * application's base directory. The report is built as one string and written through a
 * StreamWriter opened in append mode. The writer is closed whether or not the write succeeds.
 */
using System;
using System.IO;

namespace lormeVio
{
    public class ErrorLogging
    {
        public void WriteErrorLog(string aModuleName, string aObjectName, string aVersionNumber, Exception oEx)
        {
            string sPath = null;
            string sLogEntry = null;
            StreamWriter oStream = null;

            try
            {
                sPath = AppDomain.CurrentDomain.BaseDirectory;
                sPath = sPath + "Error Logs\\";
                if (!Directory.Exists(sPath)) { Directory.CreateDirectory(sPath); }

                // With hh and tt the time uses a 12-hour clock, so 14:05:09 is written as 02:05:09
                // PM.
                sLogEntry = "Exception Date Time: " + DateTime.Now.ToString("yyyy-MM-dd, hh:mm:ss tt") + "\r\n";
                sLogEntry = sLogEntry + "Version Number: " + aVersionNumber + "\r\n";
                sLogEntry = sLogEntry + "Module: " + aModuleName + "\r\n";
                sLogEntry = sLogEntry + "Object: " + aObjectName + "\r\n";
                sLogEntry = sLogEntry + "Exception: " + oEx.Message + "\r\n";

                // Only the first inner exception's message is recorded; deeper nested exceptions
                // are not walked.
                if (oEx.InnerException != null)
                {
                    sLogEntry = sLogEntry + "Inner Exception: " + oEx.InnerException.Message + "\r\n";
                }
                sLogEntry = sLogEntry + "Stack Trace: " + oEx.StackTrace + "\r\n\r\n";

                // The file name holds only the current date, so all errors on one day go to the
                // same file.
                oStream = new StreamWriter(sPath + "\\" + "Error-" + DateTime.Now.ToString("yyyy-MM-dd") + ".log", true);
                oStream.WriteLine(sLogEntry);
            }
            catch (Exception ex)
            {
                // A null oEx fails while the entry is built and is rethrown here, with the
                // original as inner exception.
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
