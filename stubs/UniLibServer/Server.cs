// Stand-in for the online universal library, which can't be had: the Uni-Lib 1.0 SOAP service
// ("fsservice"), the Uni-Lib 2.0 SOAP service ("ul2service") and their HTTP file transfer
// (download, multipart upload), as DALNELIO's CLTSAccessor and its proxies call them.
// Files are kept in a folder of this machine; it listens on 127.0.0.1 only.
//   <root>/ul1/<application>/<account>/<bucket>/...   Uni-Lib 1.0 buckets
//   <root>/ul2/<member id>/...                        Uni-Lib 2.0 libraries
//   <root>/ul2/accounts.txt                           members, who manages whom, shared collections
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml.Linq;
using Microsoft.Win32;

namespace UniLibServer
{
    /// <summary>
    /// Runs an HttpListener on a background thread and queues each request to the thread pool,
    /// where Handle routes it by path: POSTs to the two service paths are answered as SOAP calls,
    /// the download paths send a stored file, and the upload paths store a multipart body. SOAP
    /// calls dispatch on the body element's local name. 1.0 operations work inside a bucket folder;
    /// 2.0 operations work on an owner's library folder after checking privileges built from
    /// accounts.txt, which is reread on every 2.0 call and 2.0 upload. Start must run first, since
    /// it creates the data folders and the default accounts file.
    /// </summary>
    public class Server : IDisposable
    {
        public const string UL10ServicePath = "/fsback/fsservice";
        public const string UL20ServicePath = "/libraryback/ul2service";
        const string UL10Download = "/ul/download_file", UL10Upload = "/ul/upload_file";
        const string UL20Download = "/fireflyweb/ul2/download_file.do", UL20Upload = "/fireflyweb/ul2/upload_file.do";
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        static readonly XNamespace UL10Ns = "http://fsback.example/", UL20Ns = "http://ul2service.example/";
        static readonly string[] SupportedFileTypes = { ".kes", ".txt", ".rtf", ".doc", ".docx", ".pdf", ".htm", ".html", ".epub" };
        const string DefaultAccounts =
            "# member id|user name|first name|last name|id of the member who manages it (parent)\n" +
            "1|library|Shared|Library|\n41|teacher|Tess|Teacher|\n42|student|Sam|Student|41\n43|student2|Sue|Student|41\n" +
            "# shared|id of the member whose library holds the shared collections|collection names, comma separated\n" +
            "shared|1|classic_literature,Shared Collections\n";

        readonly HttpListener m_Listener = new HttpListener();
        public string Root { get; }
        public string BaseUrl { get; }
        public string AccountsFile => Path.Combine(Root, "ul2", "accounts.txt");

        public Server(string root, int port)
        {
            Root = Path.GetFullPath(root);
            BaseUrl = "http://127.0.0.1:" + port;
            m_Listener.Prefixes.Add(BaseUrl + "/");
        }

        public void Start()
        {
            Directory.CreateDirectory(Path.Combine(Root, "ul1"));
            Directory.CreateDirectory(Path.Combine(Root, "ul2"));
            if (!File.Exists(AccountsFile))
                File.WriteAllText(AccountsFile, DefaultAccounts);
            m_Listener.Start();
            new Thread(Listen) { IsBackground = true }.Start();
        }

        /// <summary>Writes this server's addresses where CLTSAccessor reads them.</summary>
        public void Register()
        {
            using (RegistryKey key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\DALNELIO\Welnemex 3000\WebLic"))
            {
                key.SetValue("WSULURL", BaseUrl + UL10ServicePath);
                key.SetValue("WSULFTURL", BaseUrl);
                key.SetValue("FFULURL", BaseUrl + UL20ServicePath);
                key.SetValue("FFULFTURL", BaseUrl);
            }
        }

        public void Dispose()
        {
            m_Listener.Close();
        }

        void Listen()
        {
            while (true)
            {
                HttpListenerContext context;
                try { context = m_Listener.GetContext(); }
                catch (Exception) { return; }   // closed
                ThreadPool.QueueUserWorkItem(_ => Handle(context));
            }
        }

        void Handle(HttpListenerContext c)
        {
            HttpListenerRequest rq = c.Request;
            string path = rq.Url.AbsolutePath;
            try
            {
                if (rq.HttpMethod == "POST" && (path == UL10ServicePath || path == UL20ServicePath))
                    SoapCall(c, path == UL20ServicePath);
                else if (path == UL10Download)
                    SendFile(c, Local(Root, "ul1", rq.QueryString["app"], rq.QueryString["account"], rq.QueryString["bucket"], rq.QueryString["path"]));
                else if (path == UL20Download)
                    SendFile(c, Local(Root, "ul2", rq.QueryString["owner"], rq.QueryString["path"]));
                else if (rq.HttpMethod == "POST" && (path == UL10Upload || path == UL20Upload))
                    Reply(c, 200, "text/plain", Upload(rq, path == UL20Upload));
                else
                    Reply(c, 404, "text/plain", "Not found: " + path);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("{0} {1}: {2}", rq.HttpMethod, path, ex.Message);
                try { Reply(c, 500, "text/plain", ex.Message); } catch (Exception) { }
            }
        }

        /// <summary>Answers one SOAP 1.1 call; any failure becomes a SOAP fault (HTTP 500).</summary>
        void SoapCall(HttpListenerContext c, bool ul2)
        {
            XElement call = XDocument.Parse(new StreamReader(c.Request.InputStream).ReadToEnd()).Root.Element(Soap + "Body").Elements().First();
            XElement body;
            int status = 200;
            try
            {
                object result = ul2 ? UL20(call) : UL10(call);
                // 1.0 answers with unqualified children, 2.0 with children in its namespace.
                body = new XElement((ul2 ? UL20Ns : UL10Ns) + (call.Name.LocalName + "Response"), ToXml(ul2 ? UL20Ns : XNamespace.None, "return", result));
            }
            catch (Exception ex)
            {
                status = 500;
                body = new XElement(Soap + "Fault", new XElement("faultcode", "S:Server"), new XElement("faultstring", ex.Message));
            }
            XElement envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "S", Soap), new XElement(Soap + "Body", body));
            Reply(c, status, "text/xml; charset=utf-8", envelope.ToString(SaveOptions.DisableFormatting));
        }

        object UL10(XElement call)
        {
            string op = call.Name.LocalName;
            Func<string, string> a = name => Arg(call, name);
            string bucket = Local(Root, "ul1", a("applicationName"), a("accountId"), a("bucketName"));
            Func<string, string> at = name => Local(bucket, a(name));
            switch (op)
            {
                case "isUp": return true;
                case "bucketExists": return Directory.Exists(bucket);
                case "createBucket": Directory.CreateDirectory(bucket); return null;
                case "getDirectoryList": return Names(Directory.GetDirectories(Need(at("path"), true, a("path"))));
                case "getFileList": return Names(Directory.GetFiles(Need(at("path"), true, a("path"))));
                case "computeStats": return Stats(at("path"), a("path"));
                case "createDirectory": Directory.CreateDirectory(at("dirPath")); return null;
                case "isDirectoryEmpty": return Directory.GetFileSystemEntries(Need(at("path"), true, a("path"))).Length == 0;
                case "delete": Delete(at("path"), a("path")); return null;
                case "exists": return File.Exists(at("path")) || Directory.Exists(at("path"));
                case "move":
                case "copy":
                    string kind = op == "move" ? "Move" : "Copy";
                    Transfer(at("original" + kind + "Path"), Local(bucket, a("new" + kind + "DirPath"), a("new" + kind + "Name")),
                             a("overwriteIfExists") == "true", op == "move", a("original" + kind + "Path"));
                    return null;
                case "getFileDownloadLocation":
                    Need(at("path"), false, a("path"));
                    return UL10Download + Query("app", a("applicationName"), "account", a("accountId"), "bucket", a("bucketName"), "path", a("path"));
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        object UL20(XElement call)
        {
            string op = call.Name.LocalName;
            string member = Id(Arg(call, "memberId"));
            Accounts accounts = new Accounts(AccountsFile);
            if (op == "isUp") return true;
            if (op == "getSupportedFileTypes") return SupportedFileTypes;
            if (op == "getVisibleLibraries") return accounts.Visible(member);
            XElement node = Child(call, op == "move" || op == "copy" ? "fromNode" : "fileSystemNode");
            string owner = Id(Arg(node, "ownerMemberId")), path = Arg(node, "relativePath");
            string local = Local(Root, "ul2", owner, path);
            Dictionary<string, bool> may = accounts.Privileges(member, owner, path);
            switch (op)
            {
                case "getFileSystemPrivileges": return may;
                case "listDirectoryContents":
                    Require(may, "listDirectoryContents", path);
                    Need(local, true, path);
                    return new { directories = Names(Directory.GetDirectories(local)), files = Names(Directory.GetFiles(local)) };
                case "computeStats": Require(may, "computeStats", path); return Stats(local, path);
                case "createDirectory": Require(may, "createDirectory", path); Directory.CreateDirectory(local); return null;
                case "delete": Require(may, "delete", path); Delete(local, path); return null;
                case "exists": Require(may, "exists", path); return File.Exists(local) || Directory.Exists(local);
                case "getFileDownloadLocation":
                    Require(may, "download", path);
                    Need(local, false, path);
                    return UL20Download + Query("owner", owner, "path", path);
                case "move":
                case "copy":
                    XElement to = Child(call, "toNode");
                    string toOwner = Id(Arg(to, "ownerMemberId")), toPath = Arg(to, "relativePath");
                    Require(may, op + "From", path);
                    Require(accounts.Privileges(member, toOwner, toPath), op + "To", toPath);
                    Transfer(local, Local(Root, "ul2", toOwner, toPath), Arg(call, "overwriteIfExists") == "true", op == "move", path);
                    return null;
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        /// <summary>Stores a multipart upload; answers "SUCCESS" or "FAILURE( message )".</summary>
        string Upload(HttpListenerRequest rq, bool ul2)
        {
            try
            {
                string fileName;
                byte[] data;
                Dictionary<string, string> fields = ParseMultipart(rq, out fileName, out data);
                string target;
                if (ul2)
                {
                    string owner = Id(fields["ownerMemberId"]), path = fields["relativePath"];
                    if (!new Accounts(AccountsFile).Privileges(Id(fields["userMemberId"]), owner, path)["uploadAllowed"])
                        return "FAILURE( Not allowed to upload to " + path + " )";
                    target = Local(Root, "ul2", owner, path);
                }
                else
                    target = Local(Root, "ul1", fields["applicationName"], fields["accountId"], fields["bucketName"], fields["dirPath"], fileName);
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                File.WriteAllBytes(target, data);
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                return "FAILURE( " + ex.Message + " )";
            }
        }

        static Dictionary<string, string> ParseMultipart(HttpListenerRequest rq, out string fileName, out byte[] data)
        {
            Encoding latin1 = Encoding.GetEncoding(28591);  // one char per byte: binary-safe
            string boundary = "--" + Regex.Match(rq.ContentType, "boundary=\"?([^\";]+)").Groups[1].Value;
            string body;
            using (MemoryStream ms = new MemoryStream())
            {
                rq.InputStream.CopyTo(ms);
                body = latin1.GetString(ms.ToArray());
            }
            Dictionary<string, string> fields = new Dictionary<string, string>();
            fileName = null;
            data = null;
            foreach (string part in body.Split(new[] { boundary }, StringSplitOptions.None))
            {
                int headEnd = part.IndexOf("\r\n\r\n", StringComparison.Ordinal);
                if (headEnd < 0) continue;
                string head = part.Substring(0, headEnd), content = part.Substring(headEnd + 4);
                if (content.EndsWith("\r\n")) content = content.Substring(0, content.Length - 2);
                Match file = Regex.Match(head, "filename=\"([^\"]*)\"");
                if (file.Success)
                {
                    fileName = Encoding.UTF8.GetString(latin1.GetBytes(file.Groups[1].Value));
                    data = latin1.GetBytes(content);
                }
                else
                    fields[Regex.Match(head, "\\bname=\"([^\"]*)\"").Groups[1].Value] = Encoding.UTF8.GetString(latin1.GetBytes(content));
            }
            return fields;
        }

        /// <summary>Members (accounts.txt): who may read or change which library.</summary>
        class Accounts
        {
            readonly Dictionary<string, string[]> m_Members = new Dictionary<string, string[]>();
            readonly string m_SharedOwner;
            readonly string[] m_Collections = new string[0];

            public Accounts(string file)
            {
                foreach (string line in File.ReadAllLines(file).Where(l => l.Trim().Length > 0 && !l.StartsWith("#")))
                {
                    string[] f = line.Split('|').Select(s => s.Trim()).ToArray();
                    if (f[0] == "shared") { m_SharedOwner = f[1]; m_Collections = f[2].Split(',').Select(s => s.Trim()).ToArray(); }
                    else m_Members[f[0]] = f;
                }
            }

            string Parent(string id) { string[] m; return id != null && m_Members.TryGetValue(id, out m) && m[4].Length > 0 ? m[4] : null; }

            object Account(string id) { string[] m = m_Members[id]; return new { memberId = id, username = m[1], firstName = m[2], lastName = m[3] }; }

            public object Visible(string member)
            {
                string parent = Parent(member);
                return new
                {
                    userAccount = m_Members.ContainsKey(member) ? Account(member) : null,
                    parentAccounts = parent != null ? new[] { Account(parent) } : null,
                    managedAccounts = m_Members.Keys.Where(id => Parent(id) == member).Select(Account).ToArray(),
                    sharedCollections = m_SharedOwner == null ? null : new { collectionNames = m_Collections, memberId = m_SharedOwner }
                };
            }

            /// <summary>
            /// Own library and those of managed members: everything (but deleting or moving the
            /// library's root). Parent's library and shared collections: read and copy from.
            /// </summary>
            public Dictionary<string, bool> Privileges(string member, string owner, string path)
            {
                bool own = owner != null && m_Members.ContainsKey(owner) && (owner == member || Parent(owner) == member);
                bool read = own || (owner != null && (owner == Parent(member) || owner == m_SharedOwner));
                bool root = string.IsNullOrEmpty(path) || path.Trim('\\', '/').Length == 0;
                Dictionary<string, bool> may = new Dictionary<string, bool>();
                foreach (string name in new[] { "listDirectoryContents", "computeStats", "exists", "download", "copyFrom" })
                    may[name + "Allowed"] = read;
                foreach (string name in new[] { "createDirectory", "moveTo", "copyTo", "upload" })
                    may[name + "Allowed"] = own;
                may["deleteAllowed"] = may["moveFromAllowed"] = own && !root;
                return may;
            }
        }

        static void Require(Dictionary<string, bool> may, string privilege, string path)
        {
            if (!may[privilege + "Allowed"])
                throw new UnauthorizedAccessException(string.Format("Not allowed ({0}): {1}", privilege, path));
        }

        /// <summary>A member id, also when given as a GUID holding it ("0000...0042" is "42").</summary>
        static string Id(string id)
        {
            Guid g;
            if (id == null || !Guid.TryParse(id, out g)) return id;
            string digits = g.ToString("N").TrimStart('0');
            return digits.All(char.IsDigit) ? (digits.Length == 0 ? "0" : digits) : id;
        }

        static XElement Child(XElement e, string name) => e.Elements().FirstOrDefault(x => x.Name.LocalName == name) ?? new XElement(name);

        static string Arg(XElement e, string name) => e.Elements().FirstOrDefault(x => x.Name.LocalName == name)?.Value;

        /// <summary>The local path of library path parts ("\a\b"); ".." is refused.</summary>
        static string Local(string root, params string[] parts)
        {
            string result = root;
            foreach (string part in parts.Where(p => p != null))
                foreach (string segment in part.Split('\\', '/'))
                {
                    if (segment == "..") throw new UnauthorizedAccessException("Path leaves the library: " + part);
                    if (segment.Length > 0 && segment != ".") result = Path.Combine(result, segment);
                }
            return result;
        }

        static string Need(string local, bool folder, string shown)
        {
            if (folder ? !Directory.Exists(local) : !File.Exists(local))
                throw new FileNotFoundException((folder ? "Folder not found: " : "File not found: ") + shown);
            return local;
        }

        static string[] Names(string[] paths) => paths.Select(Path.GetFileName).OrderBy(n => n, StringComparer.OrdinalIgnoreCase).ToArray();

        static object Stats(string local, string shown)
        {
            FileSystemInfo info = File.Exists(local) ? new FileInfo(local) : (FileSystemInfo)new DirectoryInfo(Need(local, true, shown));
            long size = info is FileInfo ? ((FileInfo)info).Length : ((DirectoryInfo)info).GetFiles("*", SearchOption.AllDirectories).Sum(f => f.Length);
            return new { sizeInBytes = size.ToString(), lastModifiedDate = info.LastWriteTime.ToString("s") };
        }

        static void Delete(string local, string shown)
        {
            if (File.Exists(local)) File.Delete(local);
            else Directory.Delete(Need(local, true, shown), true);
        }

        static void Transfer(string from, string to, bool overwrite, bool move, string shown)
        {
            if (!File.Exists(from)) Need(from, true, shown);
            if (File.Exists(to) || Directory.Exists(to))
            {
                if (!overwrite) throw new IOException("Already exists: " + Path.GetFileName(to));
                Delete(to, to);
            }
            Directory.CreateDirectory(Path.GetDirectoryName(to));
            if (File.Exists(from)) { if (move) File.Move(from, to); else File.Copy(from, to); }
            else if (move) Directory.Move(from, to);
            else CopyFolder(from, to);
        }

        static void CopyFolder(string from, string to)
        {
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from)) File.Copy(file, Path.Combine(to, Path.GetFileName(file)));
            foreach (string dir in Directory.GetDirectories(from)) CopyFolder(dir, Path.Combine(to, Path.GetFileName(dir)));
        }

        static string Query(params string[] pairs)
        {
            StringBuilder query = new StringBuilder();
            for (int i = 0; i < pairs.Length; i += 2)
                query.Append(i == 0 ? "?" : "&").Append(pairs[i]).Append('=').Append(Uri.EscapeDataString(pairs[i + 1] ?? ""));
            return query.ToString();
        }

        /// <summary>A value as SOAP body elements: bool, string, arrays (repeated elements), dictionaries and anonymous objects.</summary>
        static object ToXml(XNamespace ns, string name, object value)
        {
            if (value == null) return null;
            if (value is bool) return new XElement(ns + name, (bool)value ? "true" : "false");
            if (value is string) return new XElement(ns + name, value);
            if (value is Dictionary<string, bool>)
                return new XElement(ns + name, ((Dictionary<string, bool>)value).Select(kv => ToXml(ns, kv.Key, kv.Value)));
            if (value is System.Collections.IEnumerable)
                return ((System.Collections.IEnumerable)value).Cast<object>().Select(v => ToXml(ns, name, v)).ToList();
            return new XElement(ns + name, value.GetType().GetProperties().Select(p => ToXml(ns, p.Name, p.GetValue(value, null))));
        }

        static void SendFile(HttpListenerContext c, string local)
        {
            if (!File.Exists(local)) { Reply(c, 404, "text/plain", "File not found"); return; }
            Reply(c, 200, "application/octet-stream", File.ReadAllBytes(local));
        }

        static void Reply(HttpListenerContext c, int status, string type, string text) => Reply(c, status, type, Encoding.UTF8.GetBytes(text));

        static void Reply(HttpListenerContext c, int status, string type, byte[] data)
        {
            c.Response.KeepAlive = false;   // one request per connection: nothing left over between calls
            c.Response.StatusCode = status;
            c.Response.ContentType = type;
            c.Response.ContentLength64 = data.Length;
            c.Response.OutputStream.Write(data, 0, data.Length);
            c.Response.Close();
        }
    }
}
