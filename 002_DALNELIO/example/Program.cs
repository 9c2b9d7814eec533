using System;
using System.IO;
using System.Linq;
using DALNELIO.CLTSAccessor;
using KWSClasses;

namespace ULExample
{
    /// <summary>
    /// ULExample.exe FILE: as member 42 ("student") of the Uni-Lib 2.0 stand-in, lists the visible
    /// libraries, uploads FILE to \student\examples, lists that folder and downloads the file
    /// again to FILE.downloaded. The service address comes from the WebLic registry key, as
    /// UniLibServer.exe --register writes it.
    /// </summary>
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length != 1 || !File.Exists(args[0]))
            {
                Console.Error.WriteLine("usage: ULExample.exe FILE");
                return 2;
            }
            string file = Path.GetFullPath(args[0]);
            CLTSAccessor ul = new CLTSAccessor(false, "00000000-0000-0000-0000-000000000042", null, null, KWSUserDirectoryFormat.Username);
            Console.WriteLine("Service: {0}", ul.UniLibServiceUrl);

            string[] names;
            if (ul.GetDirectories(@"\", out names) != 0) return Failed(ul);
            Console.WriteLine("Libraries: {0}", string.Join(", ", names));

            string target = @"\student\examples\" + Path.GetFileName(file);
            if (!ul.PutFile(file, target, false)) return Failed(ul);
            if (ul.GetFiles(@"\student\examples", out names) != 0) return Failed(ul);
            Console.WriteLine(@"Uploaded; \student\examples holds: {0}", string.Join(", ", names));

            string copy = file + ".downloaded";
            if (!ul.GetFile(target, copy, false)) return Failed(ul);
            Console.WriteLine("Downloaded to {0} ({1} bytes, same content: {2})", copy, new FileInfo(copy).Length, File.ReadAllBytes(copy).SequenceEqual(File.ReadAllBytes(file)));
            return 0;
        }

        static int Failed(CLTSAccessor ul)
        {
            string id, msg;
            ul.GetErrorMsg(out id, out msg);
            Console.Error.WriteLine("Failed: {0} {1}", id, msg);
            return 1;
        }
    }
}
