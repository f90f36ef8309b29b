// Stand-in for the licence server that Zaldarix asks before sign-in and before opening a GAF
// file (modCommon.ValidateSageProductLicense). The real server cannot be had here, so this one
// listens on this machine and refuses every request: no licence is ever granted.
// Usage: LicenseServer.exe [port]   (default 8900, the port license.xml names)
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace LicenseServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8900;
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("Licence server stand-in listening on 127.0.0.1:{0}; every request is refused.", port);
            while (true)
            {
                using (var client = listener.AcceptTcpClient())
                {
                    try
                    {
                        var stream = client.GetStream();
                        var reader = new StreamReader(stream);
                        var writer = new StreamWriter(stream) { AutoFlush = true };
                        reader.ReadLine();
                        writer.WriteLine("REFUSED");
                    }
                    catch (IOException)
                    {
                    }
                }
            }
        }
    }
}
