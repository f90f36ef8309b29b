using System;
using System.IO;

namespace lormeVio
{
    /// <summary>
    /// Appends one entry per call to a file named after its action type, under "Transaction Logs".
    /// </summary>
    public class TransactionLogging
    {
        public void WriteTrxnLog(string aMessage, string aVersionNumber, string aActionType)
        {
            string sPath = null;
            string aDateTime = null;
            StreamWriter oStream = null;

            try
            {
                sPath = AppDomain.CurrentDomain.BaseDirectory.ToString();
                sPath = sPath + "\\Transaction Logs\\";
                if (!Directory.Exists(sPath)) { Directory.CreateDirectory(sPath); }

                aDateTime = "Date Time: " + DateTime.Now.ToString("yyyy-MM-dd, hh:mm:ss tt") + "\r\n";
                aDateTime = aDateTime + "Version Number: " + aVersionNumber + "\r\n";
                aDateTime = aDateTime + "Action Type: " + aActionType + "\r\n";
                aDateTime = aDateTime + "Message: " + aMessage + "\r\n\r\n";

                // Case and outer spaces are dropped from the type, so "login " and "LOGIN" share
                // one file; a null aActionType throws here.
                oStream = new StreamWriter(sPath + "\\" + "Transaction-" + aActionType.ToUpper().Trim() + ".log", true);
                oStream.WriteLine(aDateTime);
            }
            catch (Exception ex)
            {
                // Failures reach the caller wrapped, so a logging fault can stop the calling
                // action.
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
