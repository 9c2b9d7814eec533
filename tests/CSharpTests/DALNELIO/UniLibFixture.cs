using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using Microsoft.Win32;
using Xunit;

namespace DALNELIO.Tests
{
    /// <summary>
    /// One stand-in library server (stubs/UniLibServer) on a free loopback port for the whole
    /// collection, registered where CLTSAccessor reads its addresses (HKLM ...\WebLic). Under
    /// Mono, HKLM is first pointed at the fixture's temporary folder.
    /// </summary>
    public sealed class UniLibFixture : IDisposable
    {
        public const string Student = "00000000-0000-0000-0000-000000000042";   // member 42, managed by 41
        public const string Teacher = "00000000-0000-0000-0000-000000000041";
        public readonly string Root = Path.Combine(Path.GetTempPath(), "unilib-" + Guid.NewGuid().ToString("N"));
        public UniLibServer.Server Server;

        public UniLibFixture()
        {
            Directory.CreateDirectory(Root);
            Type store = typeof(RegistryKey).Assembly.GetType("Microsoft.Win32.KeyHandler");
            if (store != null)
                store.GetField("machine_store", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).SetValue(null, Path.Combine(Root, "registry"));
            Server = StartServer(Path.Combine(Root, "data"));
        }

        public static int FreePort()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        public static UniLibServer.Server StartServer(string root)
        {
            UniLibServer.Server server = new UniLibServer.Server(root, FreePort());
            server.Start();
            server.Register();
            return server;
        }

        /// <summary>A file of Uni-Lib 2.0 member's library, as kept by the server.</summary>
        public string Stored(string member, string relativePath) => Path.Combine(Server.Root, "ul2", member, relativePath);

        public string TempFile(string text)
        {
            string path = Path.Combine(Root, Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllText(path, text);
            return path;
        }

        public void Dispose()
        {
            Server.Dispose();
            Directory.Delete(Root, true);
        }
    }

    [CollectionDefinition("UniLib")]
    public class UniLibCollection : ICollectionFixture<UniLibFixture>
    {
    }
}
