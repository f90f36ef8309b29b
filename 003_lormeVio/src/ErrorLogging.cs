using System;
using System.IO;

namespace lormeVio
{
    /// <summary>
    /// Appends one exception entry per call to a daily file under "Error Logs" beside the running
    /// program.
    /// </summary>
    public class ErrorLogging
    {
        public void WriteErrorLog(string aModuleName, string aObjectName, string aVersionNumber, Exception oEx)
        {
            string sPath = null;
            string aDateTime = null;
            StreamWriter oStream = null;

            try
            {
                sPath = AppDomain.CurrentDomain.BaseDirectory.ToString();
                sPath = sPath + "Error Logs\\";
                if (!Directory.Exists(sPath)) { Directory.CreateDirectory(sPath); }

                // The hh pattern is a 12-hour clock, so the tt marker is what tells morning from
                // afternoon.
                aDateTime = "Exception Date Time: " + DateTime.Now.ToString("yyyy-MM-dd, hh:mm:ss tt") + "\r\n";
                aDateTime = aDateTime + "Version Number: " + aVersionNumber + "\r\n";
                aDateTime = aDateTime + "Module: " + aModuleName + "\r\n";
                aDateTime = aDateTime + "Object: " + aObjectName + "\r\n";
                aDateTime = aDateTime + "Exception: " + oEx.Message + "\r\n";

                if (oEx.InnerException != null)
                {
                    aDateTime = aDateTime + "Inner Exception: " + oEx.InnerException.Message + "\r\n";
                }
                // Two line breaks end the entry; WriteLine adds a third, leaving a blank gap
                // between entries.
                aDateTime = aDateTime + "Stack Trace: " + oEx.StackTrace + "\r\n\r\n";

                // The file name comes from the current date, so entries roll into a new file each
                // day; true appends.
                oStream = new StreamWriter(sPath + "\\" + "Error-" + DateTime.Now.ToString("yyyy-MM-dd") + ".log", true);
                oStream.WriteLine(aDateTime);
            }
            catch (Exception ex)
            {
                // Any failure, including a null oEx, reaches the caller wrapped with the same
                // message.
                throw new Exception(ex.Message, ex);
            }
            finally
            {
                sPath = null;
                aDateTime = null;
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
