// Stand-in for the online universal library ("Uni-Lib" 1.0 and 2.0 web services and their file
// transfer server), which can't be had. Command line: serves a folder on 127.0.0.1.
using System;
using System.Threading;
using Microsoft.Win32;

namespace UniLibServer
{
    public static class Program
    {
        /// <summary>
        /// UniLibServer.exe [--root DIR] [--port N] [--register]
        /// --register writes the four addresses into HKLM\SOFTWARE\DALNELIO\Welnemex 3000\WebLic,
        /// where CLTSAccessor reads them (under Mono, HKLM lives in MONO_REGISTRY_PATH).
        /// </summary>
        public static int Main(string[] args)
        {
            string root = "unilib-data";
            int port = 8731;
            bool register = false;
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--root" && i + 1 < args.Length) root = args[++i];
                else if (args[i] == "--port" && i + 1 < args.Length) port = int.Parse(args[++i]);
                else if (args[i] == "--register") register = true;
                else { Console.Error.WriteLine("usage: UniLibServer.exe [--root DIR] [--port N] [--register]"); return 2; }
            }
            Server server = new Server(root, port);
            server.Start();
            if (register)
                server.Register();
            Console.WriteLine("Uni-Lib stand-in serving {0} at {1}", server.Root, server.BaseUrl);
            Console.WriteLine("  WSULURL={0}  WSULFTURL={1}", server.BaseUrl + Server.UL10ServicePath, server.BaseUrl);
            Console.WriteLine("  FFULURL={0}  FFULFTURL={1}", server.BaseUrl + Server.UL20ServicePath, server.BaseUrl);
            Console.WriteLine("Members and shared collections: {0}", server.AccountsFile);
            new ManualResetEvent(false).WaitOne();
            return 0;
        }
    }
}
