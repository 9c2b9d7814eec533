/*
 * Gives one file-library interface over two remote library services, chosen once in the
 * constructor. The 1.0 service is addressed by application name, account and bucket. The 2.0
 * service is addressed by owner member ID and relative path, and each call is preceded by a
 * privilege check on that node. Listing, stats, create, delete, exists, move and copy call the WCF
 * client directly and record failures in an error ID and message that GetErrorMsg reads back.
 * Downloads and uploads run on a BackgroundWorker behind a modal status dialog, moving
 * password-protected zips through a separate file-transfer object.
 */
#region Using directives...
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;
using System.ServiceModel;
using System.Windows.Forms;

using DALNELIO.UL10Client;
using DALNELIO.UL20Client;
using DALNELIO.FileTransfer;
using KWSClasses;
using KWSClasses.Logging;
using Ionic.Zip;
#endregion Using directives...

namespace DALNELIO.CLTSAccessor
{
    /// <summary>
    /// Most public file-system operations clear the error fields first, either directly or through
    /// IsUniLibAccessible. They report failure through their return value plus m_ErrorID and
    /// m_ErrorMsg. Exceptions from the service are caught, logged with context and turned into an
    /// error code rather than passed to the caller.
    /// </summary>
    public class CLTSAccessor : IULAccessor
    {
        #region Static constants...
        /// <summary>
        /// Application name passed first to the 1.0 calls that take one, and used as the upload's
        /// application for 1.0.
        /// </summary>
        private const string UL10_APPLICATION_NAME   = "ul";
        /// <summary>
        /// Defaults used by GetUniLibFileTransferUrl and GetUniLibServiceUrl when the registry has
        /// no value for the chosen version; the 1.0 pair also seeds the URL fields before the
        /// constructor resolves them.
        /// </summary>
        private const string DEFAULT_UL10_FILE_TRANSFER_URL = "http://ul.example";
        private const string DEFAULT_UL10_SERVICE_URL       = "http://ul.example:80/fsback/fsservice";
        private const string DEFAULT_UL20_FILE_TRANSFER_URL = "http://www.library.example";
        private const string DEFAULT_UL20_SERVICE_URL       = "http://www.library.example/libraryback/ul2service";
        /// <summary>
        /// Basic-auth user name and password that the constructor puts on the 2.0 client before
        /// opening it.
        /// </summary>
        public const string  DEFAULT_PREPROD_AUTH_USERNAME  = "PREPROD_AUTH_USERNAME_PLACEHOLDER";
        public const string  DEFAULT_PREPROD_AUTH_PASSWORD  = "PREPROD_AUTH_PASSWORD_PLACEHOLDER";
        #endregion Static constants...

        #region BgWorkerObj class...
        /// <summary>
        /// Carries one transfer request from GetFile or PutFile into BgWorker_DoWork, which
        /// switches on Task. It travels through RunWorkerAsync, or is passed directly for a
        /// synchronous get.
        /// </summary>
        private class BgWorkerObj
        {
            public string SourceName { get; set; }
            public string DestinationName { get; set; }
            public BWTASK Task { get; set; }
            public string Password { get; set; }    // GetFile: a file's own zip password, null if none is asked
            /// <summary>
            /// Only BWTGET and BWTPUT are dispatched by BgWorker_DoWork; a worker given BWTMOVE or
            /// BWTCOPY does no work and completes with Result 0.
            /// </summary>
            public enum BWTASK
            {
                BWTGET,
                BWTPUT,
                BWTMOVE,
                BWTCOPY
            }
            /// <summary>
            /// Used in the log lines at each stage of a transfer; Password is not part of the text.
            /// </summary>
            public override string ToString()
            {
                return string.Format("Source: [{0}] Dest: [{1}] Task: {2}", SourceName, DestinationName, Task);
            }
        }
        #endregion BgWorkerObj class...

        #region Member variables...
        /// <summary>
        /// Set once in the constructor and checked by nearly every method; the constructor creates
        /// only the client field that matches it.
        /// </summary>
        private bool m_UseUniLib10;                                 // false if using Uni-Lib 2.0, true if using Uni-Lib 1.0
        private FsEndpointClient         m_UniLib10Client;          // Uni-Lib 1.0 web service client
        private UL2EndpointClient        m_UniLib20Client;          // Uni-Lib 2.0 web service client
        /// <summary>
        /// Cache filled on first need by GetStartingDirectories, GetManagedDirectories or
        /// CreateFileSystemNodeFromPath. Null means fetch again on next use, which is how the
        /// refresh overloads force a reload.
        /// </summary>
        private VisibleLibraries         m_UniLib20VisibleLibraries; // Uni-Lib 2.0 user's visible libraries
        /// <summary>
        /// Cleared by ResetError at the start of most operations and set on any failure. The
        /// synchronous PutFile path reads it to decide success, and BgWorker_RunWorkerCompleted
        /// keeps a specific ID the worker already set.
        /// </summary>
        private string                   m_ErrorID;                 // Error Codes or null if successful
        private string                   m_ErrorMsg;                // Error Message or null if successful
        /// <summary>
        /// Replaced for every transfer by BgWorker_Initialize, so these fields describe only the
        /// latest transfer.
        /// </summary>
        private BackgroundWorker         m_BgWorker;                // Handler for async I/O operations
        private IFileTransfer            m_FileTransferObj;         // File Transfer Object
        /// <summary>
        /// Non-null while a transfer's dialog is live. The GetFile and PutFile cancel paths set it
        /// to null, and the progress handlers treat null as a request to cancel the zip step or the
        /// file transfer.
        /// </summary>
        private frmStatus                m_StatusDlg;               // Status Dialog
        /// <summary>
        /// Reset to 0 for each transfer; UpdatePctDone compares against it so the dialog is only
        /// touched when the whole-number percentage changes.
        /// </summary>
        private int                      m_OldPercentDone;          // Last Reported Percent Done
        /// <summary>
        /// Chooses the text FormatUserDirectory builds for each account, which is both what root
        /// listings show and what the first segment of a 2.0 path must match.
        /// </summary>
        private KWSUserDirectoryFormat   m_UserDirectoryFormat;     // How to display user directories in K3 UL for CL
        #endregion Methods...

        #region Properties
        /// <summary>
        /// Return the URLs the constructor resolved from the registry or the defaults for the
        /// chosen service version.
        /// </summary>
        public string UniLibServiceUrl { get { return m_UniLibServiceUrl; } }
        public string UniLibFileTransferUrl { get { return m_UniLibFileTransferUrl; } }
        #endregion Properties

        #region IULAccessor Properties...
        /// <summary>
        /// Bucket Name for Content Library
        /// </summary>
        public string BucketName { get; set; }

        /// <summary>
        /// Access Key for Authentication
        /// NOTE: For Amazon and CLTS-UL2.0, this is the District or Account ID
        /// </summary>
        public string AccessKey { get; set; }

        /// <summary>
        /// Secret Key for Authenication
        /// </summary>
        public string SecretKey { get; set; }
        #endregion IULAccessor Properties...

        #region Status and UI Message Properties...
        /// <summary>
        /// Caller-supplied dialog texts. BgWorker_Initialize copies msgTitle, msgCancel and the
        /// task's first status into the dialog, and the workers switch to msgPutStatus or
        /// msgUnzipStatus partway through a transfer.
        /// </summary>
        public string msgGetStatus   { get; set; }              // Get Status Message
        public string msgPutStatus   { get; set; }              // Put Status Message
        public string msgCopyStatus  { get; set; }              // Copy Status Message
        public string msgCutStatus   { get; set; }              // Cut Status Message
        public string msgRenameStatus{ get; set; }              // Rename Status Message
        public string msgZipStatus   { get; set; }              // Zip Status Message
        public string msgUnzipStatus { get; set; }              // Unzip Status Message
        public string msgTitle       { get; set; }              // Get/Put Titlebar Message
        public string msgCancel      { get; set; }              // Status Dlg Cancel Button Caption
        /// <summary>
        /// Window passed to ShowDialog, so the status dialog is modal over it.
        /// </summary>
        public Form   owner          { get; set; }              // Status Dlg Owner Window
        #endregion Properties

        #region Other variables...
        /// <summary>
        /// Start at the 1.0 defaults and are overwritten in the constructor before either client is
        /// built.
        /// </summary>
        private string m_UniLibServiceUrl = DEFAULT_UL10_SERVICE_URL;
        private string m_UniLibFileTransferUrl = DEFAULT_UL10_FILE_TRANSFER_URL;
        #endregion Other variables...

        #region Constructor/destructor...
        /// <summary>
        /// Constructor for UniLib 1.0 (m_UseUniLib10 == true) or
        /// 2.0 (m_UseUniLib10 == false) accessor
        /// UniLib 1.0: i_districtOrMemberId = District ID 
        /// UniLib 2.0: i_districtOrMemberId = Account Member ID (must be a GUID: Impersonation User Name method)
        /// </summary>
        /// <param name="i_useUniLib10">True if using Uni-Lib 1.0, False if using Uni-Lib 2.0</param>
        /// <param name="i_districtOrMemberId">For Ul 1.0, the district ID, For UL 2.0, the Account Member ID (must be a GUID)</param>
        /// <param name="i_secret">Secret Key</param>
        /// <param name="i_bucket">Content Bucket</param>
        public CLTSAccessor(bool i_useUniLib10, string i_districtOrMemberId, string i_secret, string i_bucket)
            : this(i_useUniLib10, i_districtOrMemberId, i_secret, i_bucket, KWSUserDirectoryFormat.FirstLastUsername)
        {
        }
        /// <summary>
        /// Order matters here. The version flag must be set before the URL lookups, which pick
        /// registry value names and defaults by it. The service URL must be resolved before the
        /// endpoint address is built from it. Opening the client here means a connection problem
        /// surfaces as an exception from the constructor, not through GetErrorMsg.
        /// </summary>
        public CLTSAccessor(bool i_useUniLib10, string i_districtOrMemberId, string i_secret, string i_bucket, KWSUserDirectoryFormat udf)
        {
            m_UseUniLib10 = i_useUniLib10;
            AccessKey = i_districtOrMemberId;
            SecretKey = i_secret;
            BucketName = i_bucket;
            m_UserDirectoryFormat = udf;

            ResetError();

            // These process-wide settings affect every later HTTP connection in the process.
            // Request bodies are sent without first waiting for a 100-Continue reply, and small
            // packets go out at once instead of being held back by Nagle's algorithm.
            System.Net.ServicePointManager.Expect100Continue = false;
            System.Net.ServicePointManager.UseNagleAlgorithm = false;

            // If the logger isn't already initialized, go ahead and do it now...
            if (Logger.Log == null)
            {
                // The logger is shared and static, so it is created here only if nothing else in
                // the process created it first.
                Logger.Log = new FileLogger(Logger.DefaultLogDirectory, "K3000UL.log", LoggingLevel.DEBUG, LoggingFormat.COMPACT, 2048, 5);
            }
            Logger.LogInfo("------------------ CLTSAccessor  Start ------------------");

            // Resolve the service and file transfer URLs...
            m_UniLibFileTransferUrl = GetUniLibFileTransferUrl();
            m_UniLibServiceUrl = GetUniLibServiceUrl();

            if (m_UseUniLib10)
            {
                // No security mode: 1.0 calls go over plain HTTP without credentials. Replies
                // larger than 262144 bytes (256 KB) exceed the message limits set below.
                BasicHttpBinding ul10Binding = new BasicHttpBinding(BasicHttpSecurityMode.None);
                ul10Binding.AllowCookies = false;
                ul10Binding.MaxBufferPoolSize = 65536;
                ul10Binding.MaxBufferSize = 262144;
                ul10Binding.MaxReceivedMessageSize = 262144;
                ul10Binding.ReaderQuotas.MaxStringContentLength = 65536;
                ul10Binding.ReaderQuotas.MaxDepth = 32;
                ul10Binding.ReaderQuotas.MaxArrayLength = 65536;
                ul10Binding.ReaderQuotas.MaxBytesPerRead = 8192;
                ul10Binding.ReaderQuotas.MaxNameTableCharCount = 65536;

                EndpointAddress ul10EndPoint = new EndpointAddress(m_UniLibServiceUrl);

                Logger.LogInfo("CLTSAccessor.CLTSAccessor - Opening UL 1.0 Client: {0} at {1}", ul10Binding.ToString(), ul10EndPoint.ToString());
                
                // Opened immediately so later calls use an already-open channel; the finalizer
                // closes or aborts it.
                m_UniLib10Client = new FsEndpointClient(ul10Binding, ul10EndPoint);
                m_UniLib10Client.Open();

            }
            else
            {
                // For 2.0 the member ID is passed through GuidStringToIntegerIDString, and the
                // result replaces AccessKey, which the 2.0 calls send as the acting member.
                AccessKey = i_districtOrMemberId.GuidStringToIntegerIDString();

                // TransportCredentialOnly sends HTTP basic-auth credentials with each request
                // without transport encryption. Buffer and message limits of int.MaxValue
                // (2147483647) let replies of up to about 2 GB through, and cookies are kept
                // across calls.
                BasicHttpBinding ul20Binding = new BasicHttpBinding(BasicHttpSecurityMode.TransportCredentialOnly);
                ul20Binding.Security.Transport.Realm = "Privileged Users Only";
                ul20Binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.Basic;
                ul20Binding.AllowCookies = true;
                ul20Binding.MaxBufferPoolSize = 65536;
                ul20Binding.MaxBufferSize = 2147483647;
                ul20Binding.MaxReceivedMessageSize = 2147483647;
                ul20Binding.ReaderQuotas.MaxStringContentLength = 65536;
                ul20Binding.ReaderQuotas.MaxDepth = 32;
                ul20Binding.ReaderQuotas.MaxArrayLength = 65536;
                ul20Binding.ReaderQuotas.MaxBytesPerRead = 8192;
                ul20Binding.ReaderQuotas.MaxNameTableCharCount = 65536;

                EndpointAddress ul20EndPoint = new EndpointAddress(m_UniLibServiceUrl);

                Logger.LogInfo("CLTSAccessor.CLTSAccessor - Opening UL 2.0 Client: {0} at {1}", ul20Binding.ToString(), ul20EndPoint.ToString());
                
                m_UniLib20Client = new UL2EndpointClient(ul20Binding, ul20EndPoint);
                // Credentials must be assigned before Open, because WCF makes client credentials
                // read-only once the client is opened.
                m_UniLib20Client.ClientCredentials.UserName.UserName = DEFAULT_PREPROD_AUTH_USERNAME;
                m_UniLib20Client.ClientCredentials.UserName.Password = DEFAULT_PREPROD_AUTH_PASSWORD;
                m_UniLib20Client.Open();
                // Channel state changes are only logged; nothing here reconnects a faulted
                // channel.
                m_UniLib20Client.InnerChannel.Faulted += new EventHandler(InnerChannel_Faulted);
                m_UniLib20Client.InnerChannel.Opened += new EventHandler(InnerChannel_Opened);
            }
        }

        /// <summary>
        /// Writes only the event args' type name, since plain EventArgs carries no other data.
        /// </summary>
        void InnerChannel_Opened(object sender, EventArgs e)
        {
            Logger.LogError("InnerChannel_Opened: {0}", e.GetType().FullName);
        }

        void InnerChannel_Faulted(object sender, EventArgs e)
        {
            Logger.LogError("InnerChannel_Faulted: {0}", e.GetType().FullName);
        }

        /// <summary>
        /// A faulted WCF client has to be aborted, because Close on a faulted channel throws;
        /// otherwise Close ends the session gracefully. The finalizer runs on the finalizer thread
        /// at a time the program does not control, so the connection stays open until then.
        /// </summary>
        ~CLTSAccessor()
        {
            if (m_UniLib10Client != null)
            {
                if (m_UniLib10Client.State == CommunicationState.Faulted) m_UniLib10Client.Abort();
                else m_UniLib10Client.Close();
                m_UniLib10Client = null;
            }

            if (m_UniLib20Client != null)
            {
                if (m_UniLib20Client.State == CommunicationState.Faulted) m_UniLib20Client.Abort();
                else m_UniLib20Client.Close();
                m_UniLib20Client = null;
            }
        }
        #endregion Constructor/destructor...

        #region IULAccessor methods...

        /// <summary>
        /// For 1.0 it first checks that the service is up and only then asks about the bucket; when
        /// the service is down the result is false and the error comes from IsUniLibAccessible. For
        /// 2.0 it returns true without any call and leaves the error fields as they were.
        /// </summary>
        public bool BucketExists()
        {
            Logger.LogInfo("CLTSAccessor.BucketExists start. Bucket: {0}", BucketName);

            bool bRes = false;
            if (m_UseUniLib10 == true)
            {
                if (IsUniLibAccessible() == true)
                {
                    try
                    {
                        bRes = m_UniLib10Client.bucketExists(UL10_APPLICATION_NAME, AccessKey, BucketName);
                    }
                    catch (Exception ex)
                    {
                        m_ErrorID = "CLTFSBKEXERR";
                        m_ErrorMsg = ex.Message;
                        LogException(ex, "BucketExists");
                    }
                }
            }
            else
            {
                // Since UL2.0 does not have a user concept of a 'bucket', just assume it all exists...
                bRes = true;
            }

            Logger.LogInfo("CLTSAccessor.BucketExists end. Bucket: {0} Result: {1}", BucketName, bRes);
            return bRes;
        }

        /// <summary>
        /// For 1.0, a createBucket call that returns without throwing counts as success; 2.0 makes
        /// no call and returns true.
        /// </summary>
        public bool CreateBucket()
        {
            Logger.LogInfo("CLTSAccessor.CreateBucket start. Bucket: {0}", BucketName);

            bool bRes = false;

            ResetError();

            if (m_UseUniLib10 == true)
            {
                try
                {
                    m_UniLib10Client.createBucket(UL10_APPLICATION_NAME, AccessKey, BucketName);
                    bRes = true;
                }
                catch (Exception ex)
                {
                    m_ErrorID = "CLTFSCRBKERR";
                    m_ErrorMsg = ex.Message;
                    LogException(ex, "CreateBucket");
                }
            }
            else
            {
                // Since UL2.0 does not have a user concept of a 'bucket', just assume it all exists...
                bRes = true;
            }

            Logger.LogInfo("CLTSAccessor.CreateBucket end. Bucket: {0} Result: {1}", BucketName, bRes);
            return bRes;
        }

        /// <summary>
        /// The region argument is ignored; the bucket is created exactly as by the overload without
        /// it.
        /// </summary>
        public bool CreateBucket(string strRegion)
        {
            return CreateBucket();
        }
        /// <summary>
        /// Neither service has a region concept, so an empty string is returned.
        /// </summary>
        public string GetBucketRegion()
        {
            return string.Empty;
        }

        /// <summary>
        /// Returns 0 whenever no exception escapes, even when 2.0 privileges deny listing. In that
        /// case o_subDirs stays null and the error fields are set, so callers must check
        /// GetErrorMsg as well as the return code. -1 means an exception was caught.
        /// </summary>
        public short GetDirectories(string i_path, out string[] o_subDirs)
        {
            Logger.LogInfo("CLTSAccessor.GetDirectories start. Path: {0}", i_path);

            short rc = -1;
            o_subDirs = null;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    o_subDirs = m_UniLib10Client.getDirectoryList(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                    // A null reply from the service is logged as "null" and passed through as a
                    // null array.
                    Logger.LogInfo("CLTSAccessor.GetDirectories - UL 1.0 - DirCount: {0}", (o_subDirs == null) ? "null" : o_subDirs.Length.ToString());
                    rc = 0;
                }
                else
                {
                    // At the 2.0 root there is no real directory to list. The children are the
                    // visible libraries, named by FormatUserDirectory or by shared collection
                    // name, and CreateFileSystemNodeFromPath later maps those names back to member
                    // IDs.
                    if (string.IsNullOrEmpty(i_path) || i_path == "\\")
                    {
                        // Get our visible Libraries
                        o_subDirs = GetStartingDirectories();
                    }
                    else
                    {
                        // Each non-root 2.0 operation makes two service calls: one for the node's
                        // privileges and, only if allowed, one to do the work.
                        FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                        Logger.LogInfo("CLTSAccessor.GetDirectories - listDirectoryContents({0}, fileSystemNode.ownerMemberId={1} fileSystemNode.relativePath={2})", AccessKey, fsn.ownerMemberId, fsn.relativePath);
                        FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                        if (fsp.listDirectoryContentsAllowed)
                        {
                            DirectoryContents dc = m_UniLib20Client.listDirectoryContents(AccessKey, fsn);
                            // A null reply leaves o_subDirs null rather than an empty array.
                            if (dc != null)
                                o_subDirs = dc.directories;
                        }
                        else
                        {
                            Logger.LogInfo("CLTSAccessor.GetDirectories - listDirectoryContents({0}, fileSystemNode.ownerMemberId={1} fileSystemNode.relativePath={2}): Not allowed to list directory contents.", AccessKey, fsn.ownerMemberId, fsn.relativePath);
                            m_ErrorID = "CLTFSGTDRERR";
                            m_ErrorMsg = string.Format("Not allowed to list directory contents for {0}", i_path);
                        }
                    }
                    Logger.LogInfo("CLTSAccessor.GetDirectories - UL 2.0 - DirCount: {0}", (o_subDirs == null) ? "null" : o_subDirs.Length.ToString());
                    rc = 0;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                // Exception.Data.Add throws on a duplicate key, so the keys added here must differ
                // from the ones LogException adds.
                ex.Data.Add("Path", i_path);
                LogException(ex, "GetDirectories");
            }
            
            Logger.LogInfo("CLTSAccessor.GetDirectories end. Path: {0} Result: {1}", i_path, rc);
            return rc;
        }

        /// <summary>GetDirectories, reading the visible libraries (the root) again first when i_refresh is true.</summary>
        public short GetDirectories(string i_path, bool i_refresh, out string[] o_subDirs)
        {
            // Clearing the cache makes the next root listing or path lookup call
            // getVisibleLibraries again; on 1.0 nothing reads the cache, so the flag has no
            // effect.
            if (i_refresh)
                m_UniLib20VisibleLibraries = null;
            return GetDirectories(i_path, out o_subDirs);
        }

        /// <summary>
        /// The root folders of the accounts this member manages (a teacher's students), named as
        /// GetDirectories names them; empty (never null) when there are none or on Uni-Lib 1.0.
        /// </summary>
        public short GetManagedDirectories(bool i_refresh, out string[] o_subDirs)
        {
            Logger.LogInfo("CLTSAccessor.GetManagedDirectories start. Refresh: {0}", i_refresh);

            // Assigned before anything else so that even the -1 return hands back an empty array.
            o_subDirs = new string[0];
            ResetError();

            if (m_UseUniLib10 == false)
            {
                try
                {
                    // Fetches only on refresh or when nothing is cached; the same cached result
                    // also feeds the root listing and the path lookups.
                    if (i_refresh || m_UniLib20VisibleLibraries == null)
                        m_UniLib20VisibleLibraries = m_UniLib20Client.getVisibleLibraries(AccessKey);
                }
                catch (Exception ex)
                {
                    m_ErrorID = "CLTFSGTDRERR";
                    m_ErrorMsg = ex.Message;
                    LogException(ex, "GetManagedDirectories");
                    // Only a failed fetch returns -1; 1.0, a missing managed list and a normal
                    // result all return 0.
                    return -1;
                }
                if (m_UniLib20VisibleLibraries != null && m_UniLib20VisibleLibraries.managedAccounts != null)
                    o_subDirs = Array.ConvertAll(m_UniLib20VisibleLibraries.managedAccounts, FormatUserDirectory);
            }

            Logger.LogInfo("CLTSAccessor.GetManagedDirectories end. DirCount: {0}", o_subDirs.Length);
            return 0;
        }

        /// <summary>
        /// Reads the state left by the last operation without clearing it. Nulls come back as empty
        /// strings, so an empty ID means no error was recorded.
        /// </summary>
        public void GetErrorMsg(out string o_strErrID, out string o_strErrMsg)
        {
            o_strErrID = (m_ErrorID == null) ? "" : m_ErrorID;
            o_strErrMsg = (m_ErrorMsg == null) ? "" : m_ErrorMsg;
            Logger.LogInfo("CLTSAccessor.GetErrorMsg end. ErrorID: {0} ErrorMsg: {1}", m_ErrorID, m_ErrorMsg);
        }

        /// <summary>
        /// Follows the same pattern as GetDirectories. It returns 0 unless an exception is caught,
        /// and a privilege denial is reported only through the error fields and a null o_fileNames.
        /// </summary>
        public short GetFiles(string i_path, out string[] o_fileNames)
        {
            Logger.LogInfo("CLTSAccessor.GetFiles start. Path: {0}", i_path);

            short rc = -1;
            o_fileNames = null;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    o_fileNames = m_UniLib10Client.getFileList(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                    Logger.LogInfo("CLTSAccessor.GetFiles - UL 1.0 - FilesCount: {0}", (o_fileNames == null) ? "null" : o_fileNames.Length.ToString());
                    rc = 0;
                }
                else if (string.IsNullOrEmpty(i_path) || i_path == "\\")
                {
                    m_ErrorID = "CLTFSGTFLERR";
                    m_ErrorMsg = "Invalid path";
                    rc = -1;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    if (fsp.listDirectoryContentsAllowed)
                    {
                        DirectoryContents dc = m_UniLib20Client.listDirectoryContents(AccessKey, fsn);
                        if (dc != null)
                            o_fileNames = dc.files;
                    }
                    else
                    {
                        Logger.LogInfo("CLTSAccessor.GetFiles - listDirectoryContents({0}, fileSystemNode.ownerMemberId={1} fileSystemNode.relativePath={2}): Not allowed to list directory contents.", AccessKey, fsn.ownerMemberId, fsn.relativePath);
                        m_ErrorID = "CLTFSGTDRERR";
                        m_ErrorMsg = string.Format("Not allowed to list directory contents for {0}", i_path);
                    }
                    Logger.LogInfo("CLTSAccessor.GetFiles - UL 2.0 - FilesCount: {0}", (o_fileNames == null) ? "null" : o_fileNames.Length.ToString());
                    rc = 0;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTFLERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "GetFiles");
            }

            Logger.LogInfo("CLTSAccessor.GetFiles end. Path: {0} Result: {1}", i_path, rc);
            return rc;
        }

        /// <summary>
        /// Returns false only when an exception is caught or 2.0 denies stats. Unparseable values
        /// from either service still give true, with size 0 or the current time substituted; for
        /// example, a size text of "12kb" fails long.TryParse and yields 0.
        /// </summary>
        public bool GetProperties(string i_path, out long o_size, out DateTime o_lastModDate)
        {
            Logger.LogInfo("CLTSAccessor.GetProperties start. Path: {0}", i_path);

            bool bRes = false;
            o_size = 0;
            // The date has a value on every return path, including failures, because out
            // parameters must be assigned before any return.
            o_lastModDate = DateTime.Now;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    storageStats ss = m_UniLib10Client.computeStats(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                    // long.TryParse already leaves 0 on failure, but DateTime.TryParse leaves
                    // DateTime.MinValue, which is why the date is reset to the current time below.
                    if (long.TryParse(ss.sizeInBytes, out o_size) == false)
                    {
                        Logger.LogWarning("CLTSAccessor.GetProperties - UL 1.0 - size conversion failed: {0}", ss.sizeInBytes);
                        o_size = 0;
                    }
                    // DateTime.TryParse follows the current culture, so the service's date text
                    // has to be readable in the client's locale.
                    if (DateTime.TryParse(ss.lastModifiedDate, out o_lastModDate) == false)
                    {
                        Logger.LogWarning("CLTSAccessor.GetProperties - UL 1.0 - Mod Date conversion failed: {0}", ss.lastModifiedDate);
                        o_lastModDate = DateTime.Now;
                    }
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    if (fsp.computeStatsAllowed)
                    {
                        StorageStats ss = m_UniLib20Client.computeStats(AccessKey, fsn);
                        if (long.TryParse(ss.sizeInBytes, out o_size) == false)
                        {
                            Logger.LogWarning("CLTSAccessor.GetProperties - UL 2.0 - size conversion failed: {0}", ss.sizeInBytes);
                            o_size = 0;
                        }
                        if (DateTime.TryParse(ss.lastModifiedDate, out o_lastModDate) == false)
                        {
                            Logger.LogWarning("CLTSAccessor.GetProperties - UL 2.0 - Mod Date conversion failed: {0}", ss.lastModifiedDate);
                            o_lastModDate = DateTime.Now;
                        }
                        bRes = true;
                    }
                    else
                    {
                        Logger.LogInfo("CLTSAccessor.GetProperties - Not allowed to compute stats for {0}", i_path);
                        m_ErrorID = "CLTFSGTPRERR";
                        m_ErrorMsg = string.Format("Not allowed to compute stats for {0}", i_path);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTPRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "GetProperties");
            }

            Logger.LogInfo("CLTSAccessor.GetProperties end. Path: {0} Result: {1} Size: {2} LastModDate: {3}", i_path, bRes, o_size, o_lastModDate);
            return bRes;
        }
        /// <summary>
        /// For 1.0 the create call is made without any check. For 2.0 the createDirectoryAllowed
        /// privilege of the node for the new path is checked first.
        /// </summary>
        public bool CreateDirectory(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CreateDirectory start. Path: {0}", i_path);

            bool bRes = false;
            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    m_UniLib10Client.createDirectory(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    if (fsp.createDirectoryAllowed)
                    {
                        m_UniLib20Client.createDirectory(AccessKey, fsn);
                        bRes = true;
                    }
                    else
                    {
                        Logger.LogInfo("CLTSAccessor.CreateDirectory  - Not permitted to create directory. Path: {0}", i_path);
                        m_ErrorID = "CLTFSCRDRERR";
                        m_ErrorMsg = string.Format("Not permitted to create directory {0}", i_path);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSCRDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CreateDirectory");
            }

            Logger.LogInfo("CLTSAccessor.CreateDirectory end. Path: {0} Result: {1}", i_path, bRes);
            return bRes;
        }

        /// <summary>
        /// Non-recursive by default, so a directory holding any file or subdirectory is refused.
        /// </summary>
        public bool DeleteDirectory(string i_path)
        {
            return DeleteDirectory(i_path, false);
        }

        /// <summary>
        /// Returns true only after a delete call completes. Without i_bDeleteSubDirs the directory
        /// must be empty: 1.0 asks isDirectoryEmpty, while 2.0 lists the contents and requires both
        /// the directory and the file arrays to be null or empty.
        /// </summary>
        public bool DeleteDirectory(string i_path, bool i_bDeleteSubDirs)
        {
            Logger.LogInfo("CLTSAccessor.DeleteDirectory start. Path: {0} DeleteSubDirs: {1}", i_path, i_bDeleteSubDirs);

            bool bRes  = false;
            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    // Short-circuit: when recursion is requested, the emptiness query is never
                    // sent.
                    if (i_bDeleteSubDirs || m_UniLib10Client.isDirectoryEmpty(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path) == true)
                    {
                        m_UniLib10Client.delete(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                        bRes = true;
                    }
                    else
                    {
                        Logger.LogWarning("CLTSaccessor.DeleteDirectory - UL 1.0 - Attempted deletion of non-empty directory {0}", i_path);
                        m_ErrorID = "CLTFSDDNEERR";
                        m_ErrorMsg = string.Format("Attempted deletion of non-empty directory {0}", i_path);
                        bRes = false;
                    }
                }
                else
                {
                    // If allowed to delete dir without emptying it, don't bother to inspect it
                    bool goodToGo = i_bDeleteSubDirs;
                    
                    // If normal case, check privileges and directory contents...
                    if (i_bDeleteSubDirs == false)
                    {
                        FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);

                        // Check if user has permission to view what's in it...
                        FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                        // Without listing rights emptiness cannot be shown, so goodToGo stays
                        // false. The branch below then records the non-empty error ID and message
                        // in place of this one.
                        if (fsp.listDirectoryContentsAllowed)
                        {
                            DirectoryContents dc = m_UniLib20Client.listDirectoryContents(AccessKey, fsn);

                            // Both arrays must be empty; for example, 0 subdirectories and 2 files
                            // still leaves goodToGo false.
                            if ((dc.directories == null) || (dc.directories.Length == 0))
                            {
                                if ((dc.files == null) || (dc.files.Length == 0))
                                {
                                    goodToGo = true;
                                }
                            }
                        }
                        else
                        {
                            Logger.LogInfo("CLTSAccessor.DeleteDirectoryContents - listDirectoryContents({0}, fileSystemNode.ownerMemberId={1} fileSystemNode.relativePath={2}): Not allowed to list directory contents.", AccessKey, fsn.ownerMemberId, fsn.relativePath);
                            m_ErrorID = "CLTFSDDNEERR";
                            m_ErrorMsg = string.Format("Not allowed to list directory contents for {0}", i_path);
                        }
                    }

                    // Do the actual delete if all checks are complete
                    if (goodToGo == false)
                    {
                        Logger.LogWarning("CLTSaccessor.DeleteDirectory - UL 2.0 - Attempted deletion of non-empty directory {0}", i_path);
                        m_ErrorID = "CLTFSDDNEERR";
                        m_ErrorMsg = string.Format("Attempted deletion of non-empty directory {0}", i_path);
                    }
                    else
                    {
                        // The node and privileges are fetched again here because the recursive
                        // path skipped the block above, and deleteAllowed is a different right
                        // from listing.
                        FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                        FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                        if (fsp.deleteAllowed)
                        {
                            // delete the folder
                            Logger.LogInfo("CLTSaccessor.DeleteDirectory - UL 2.0 - Delete directory {0} allowed", fsn.relativePath);
                            m_UniLib20Client.delete(AccessKey, fsn);
                            bRes = true;
                        }
                        else
                        {
                            Logger.LogWarning("CLTSaccessor.DeleteDirectory - UL 2.0 - Delete directory {0} not allowed", fsn.relativePath);
                            m_ErrorID = "CLTFSDLDRERR";
                            m_ErrorMsg = string.Format("Not allowed to delete directory {0}", i_path);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSDLDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("RecusiveDelete", i_bDeleteSubDirs);
                ex.Data.Add("Path", i_path);
                LogException(ex, "DeleteDirectory");
            }

            Logger.LogInfo("CLTSaccessor.DeleteDirectory end. Path: {0} DeleteSubDirs: {1} Result: {2}", i_path, i_bDeleteSubDirs, bRes);
            return bRes;
        }

        /// <summary>
        /// Files and directories go through the same service delete call. This method adds no
        /// emptiness check, only the 2.0 deleteAllowed privilege.
        /// </summary>
        public bool DeleteFile(string i_filePath)
        {
            Logger.LogInfo("CLTSaccessor.DeleteFile start. File: {0}", i_filePath);

            bool bRes = false;
            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    m_UniLib10Client.delete(UL10_APPLICATION_NAME, AccessKey, BucketName, i_filePath);
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_filePath);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    if (fsp.deleteAllowed)
                    {
                        // delete the file
                        Logger.LogInfo("CLTSaccessor.DeleteFile - UL 2.0 - Delete file {0} allowed", fsn.relativePath);
                        m_UniLib20Client.delete(AccessKey, fsn);
                        bRes = true;
                    }
                    else
                    {
                        Logger.LogWarning("CLTSaccessor.DeleteFile - UL 2.0 - Delete file {0} not allowed", fsn.relativePath);
                        m_ErrorID = "CLTFSDLFLERR";
                        m_ErrorMsg = string.Format("Not allowed to delete file {0}", i_filePath);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSDLFLERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("FilePath", i_filePath);
                LogException(ex, "DeleteFile");
            }

            Logger.LogInfo("CLTSaccessor.DeleteFile end. File: {0} Result: {1}", i_filePath, bRes);
            return bRes;
        }

        /// <summary>
        /// A false result can mean missing, not allowed or failed. The error fields tell these
        /// apart, since a clean "not found" leaves them empty.
        /// </summary>
        public bool Exists(string i_path)
        {
            Logger.LogInfo("CLTSaccessor.Exists start. Path: {0}", i_path);

            bool bRes = false;
            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = m_UniLib10Client.exists(UL10_APPLICATION_NAME, AccessKey, BucketName, i_path);
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    // A denied existsAllowed gives false with an error set, unlike a plain
                    // not-found.
                    if (fsp.existsAllowed)
                    {
                        bRes = m_UniLib20Client.exists(AccessKey, fsn);
                    }
                    else
                    {
                        Logger.LogWarning("CLTSaccessor.Exists - UL 2.0 - Existence check for {0} not allowed", fsn.relativePath);
                        m_ErrorID = "CLTFSEXSTERR";
                        m_ErrorMsg = string.Format("Existence check not allowed on {0}", i_path);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSEXSTERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "Exists");
            }

            Logger.LogInfo("CLTSaccessor.Exists end. Path: {0}", i_path, bRes);
            return bRes;
        }

        /// <summary>
        /// For 1.0 the destination is split into parent directory and final name. For 2.0 both
        /// paths become nodes, and the source must allow move-from and the destination move-to.
        /// </summary>
        public bool Move(string i_oldPath, string i_newPath, bool i_bRename)
        {
            Logger.LogInfo("CLTSAccessor.Move start. OldPath: {0} NewPath: {1}", i_oldPath, i_newPath);

            bool bRes = false;
            ResetError();

            try
            {
                // The trailing backslash is trimmed so GetFileName yields the last name rather
                // than an empty string. For example, "\Docs\New\" becomes "\Docs\New", giving
                // directory "\Docs" and name "New". An empty i_newPath throws here and is reported
                // as a move error.
                if (i_newPath[i_newPath.Length-1] == '\\')
                    i_newPath = i_newPath.Substring(0, i_newPath.Length-1);

                string newPath = Path.GetDirectoryName(i_newPath);
                string newName = Path.GetFileName(i_newPath);

                if (m_UseUniLib10 == true)
                {
                    m_UniLib10Client.move(UL10_APPLICATION_NAME, AccessKey, BucketName, i_oldPath, newPath, newName, true);
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsnO = CreateFileSystemNodeFromPath(i_oldPath);
                    FileSystemPrivileges fspO = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsnO);
                    if (fspO.moveFromAllowed)
                    {
                        // Checked only after the source passes, so a source denial never queries
                        // the destination; the node is built from the trimmed full path.
                        FileSystemNode fsnN = CreateFileSystemNodeFromPath(i_newPath);
                        FileSystemPrivileges fspN = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsnN);
                        if (fspN.moveToAllowed)
                        {
                            m_UniLib20Client.move(AccessKey, fsnO, fsnN, true);
                            bRes = true;
                            Logger.LogInfo("CLTSAccessor.Move - OldPath: {0} NewPath: {1} succeeded", i_oldPath, i_newPath);
                        }
                        else
                        {
                            Logger.LogInfo("CLTSAccessor.Move - OldPath: {0} NewPath: {1} failed: destination moveToAllowed = false", i_oldPath, i_newPath);
                            m_ErrorID = "CLTFSMOVEERR";
                            m_ErrorMsg = string.Format("Not allowed to move to {0}", i_newPath);
                        }
                    }
                    else
                    {
                        Logger.LogInfo("CLTSAccessor.Move - OldPath: {0} NewPath: {1} failed: source moveFromAllowed = false", i_oldPath, i_newPath);
                        m_ErrorID = "CLTFSMOVEERR";
                        m_ErrorMsg = string.Format("Not allowed to move from {0}", i_oldPath);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSMOVEERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("OldPath", i_oldPath);
                ex.Data.Add("NewPath", i_newPath);
                LogException(ex, "Move");
            }

            Logger.LogInfo("CLTSAccessor.Move end. OldPath: {0} NewPath: {1} Result: {2}", i_oldPath, i_newPath, bRes);
            return bRes;
        }

        /// <summary>
        /// Uses copy privileges in the same order as Move: copyFromAllowed on the source, then
        /// copyToAllowed on the destination.
        /// </summary>
        public bool Copy(string i_oldPath, string i_newPath)
        {
            Logger.LogInfo("CLTSAccessor.Copy start. OldPath: {0} NewPath: {1}", i_oldPath, i_newPath);

            bool bRes = false;
            ResetError();

            try
            {
                // Trimmed the same way as in Move; for example, "\A\b.txt\" becomes "\A\b.txt",
                // giving directory "\A" and name "b.txt".
                if (i_newPath[i_newPath.Length - 1] == '\\')
                    i_newPath = i_newPath.Substring(0, i_newPath.Length - 1);

                string newPath = Path.GetDirectoryName(i_newPath);
                string newName = Path.GetFileName(i_newPath);

                if (m_UseUniLib10 == true)
                {
                    m_UniLib10Client.copy(UL10_APPLICATION_NAME, AccessKey, BucketName, i_oldPath, newPath, newName, true);
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsnF = CreateFileSystemNodeFromPath(i_oldPath);
                    FileSystemPrivileges fspF = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsnF);
                    if (fspF.copyFromAllowed)
                    {
                        FileSystemNode fsnT = CreateFileSystemNodeFromPath(i_newPath);
                        FileSystemPrivileges fspT = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsnT);
                        if (fspT.copyToAllowed)
                        {
                            m_UniLib20Client.copy(AccessKey, fsnF, fsnT, true);
                            bRes = true;
                            Logger.LogInfo("CLTSAccessor.Copy - OldPath: {0} NewPath: {1} succeeded", i_oldPath, i_newPath);
                        }
                        else
                        {
                            Logger.LogInfo("CLTSAccessor.Copy - OldPath: {0} NewPath: {1} failed: destination copyToAllowed = false", i_oldPath, i_newPath);
                            m_ErrorID = "CLTFSCOPYERR";
                            m_ErrorMsg = string.Format("Not allowed to copy to {0}", i_newPath);
                        }
                    }
                    else
                    {
                        Logger.LogInfo("CLTSAccessor.Copy - OldPath: {0} NewPath: {1} failed: source copyFromAllowed = false", i_oldPath, i_newPath);
                        m_ErrorID = "CLTFSCOPYERR";
                        m_ErrorMsg = string.Format("Not allowed to copy from {0}", i_oldPath);
                    }
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSCOPYERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("OldPath", i_oldPath);
                ex.Data.Add("NewPath", i_newPath);
                LogException(ex, "Copy");
            }

            Logger.LogInfo("CLTSAccessor.Copy end. OldPath: {0} NewPath: {1} Result: {2}", i_oldPath, i_newPath, bRes);
            return bRes;
        }
        #endregion IULAccessor methods...

        #region ILSAccessor methods...
        /// <summary>
        /// Defaults to the asynchronous path with a status dialog and no per-file password.
        /// </summary>
        public bool GetFile(string i_ulSourcePath, string i_localDestPath)
        {
            return GetFile(i_ulSourcePath, i_localDestPath, true);
        }
        /// <summary>
        /// With a null password, a download that fails the fixed zip password is treated as not
        /// zipped rather than as needing a password.
        /// </summary>
        public bool GetFile(string i_ulSourcePath, string i_localDestPath, bool doAsync)
        {
            return GetFile(i_ulSourcePath, i_localDestPath, doAsync, null);
        }
        /// <summary>
        /// As GetFile, for a file that may be zipped with a password of its own: i_password opens
        /// it. When it is needed, the error message is "NEED_PASSWORD" (i_password empty) or
        /// "INCORRECT_DALNELIO_PASSWORD" (i_password wrong). i_password null: no such file expected.
        /// </summary>
        public bool GetFile(string i_ulSourcePath, string i_localDestPath, bool doAsync, string i_password)
        {
            Logger.LogInfo("CLTSAccessor.GetFile start. ULFile: {0} LocalDest: {1} DoAsync: {2}", i_ulSourcePath, i_localDestPath, doAsync);
            
            bool result = true;
            ResetError();
            // Creates a fresh worker and dialog. The dialog exists even for a synchronous get,
            // which keeps the progress handlers from reading a null dialog as a cancel.
            BgWorkerObj bwo = BgWorker_Initialize(i_ulSourcePath, i_localDestPath, BgWorkerObj.BWTASK.BWTGET, msgGetStatus);
            bwo.Password = i_password;

            if (doAsync == true)
            {
                // The worker runs on a thread-pool thread while ShowDialog blocks here;
                // BgWorker_RunWorkerCompleted closes the dialog when the work ends.
                m_BgWorker.RunWorkerAsync(bwo);

                // Any dialog result other than OK is reported as false. The dialog field is
                // cleared first so the progress handlers stop the zip or transfer, and CancelAsync
                // then marks the worker.
                if (m_StatusDlg.ShowDialog(owner) != DialogResult.OK)
                {
                    m_StatusDlg = null;
                    m_BgWorker.CancelAsync();
                    result = false;     // cancelled
                }
                else m_StatusDlg = null;    // success
            }
            else
            {   // explicitly syncronous get
                // Deleting first makes the File.Exists check below reflect only this call;
                // BgWorker_DoGet then runs on the calling thread with no dialog shown.
                if (File.Exists(bwo.DestinationName)) File.Delete(bwo.DestinationName);
                BgWorker_DoGet(new DoWorkEventArgs(bwo));

                // All exceptions in this path are trapped and reflected by File.Exists...
                result = File.Exists(bwo.DestinationName);
            }

            Logger.LogInfo("CLTSAccessor.GetFile end. Result: {0} ULFile: {1} LocalDest: {2}", result, i_ulSourcePath, i_localDestPath);
            return result;
        }

        /// <summary>
        /// Defaults to the asynchronous path with a status dialog.
        /// </summary>
        public bool PutFile(string i_localSourcePath, string i_ulDestPath)
        {
            return PutFile(i_localSourcePath, i_ulDestPath, true);
        }
        public bool PutFile(string i_localSourcePath, string i_ulDestPath, bool i_Async)
        {
            Logger.LogInfo("CLTSAccessor.PutFile start. LocalFile: {0} ULDest: {1}", i_localSourcePath, i_ulDestPath);

            bool result = true;
            ResetError();
            // The dialog starts with the zip status, because the worker zips before it uploads and
            // only then switches to msgPutStatus.
            BgWorkerObj bwo = BgWorker_Initialize(i_localSourcePath, i_ulDestPath, BgWorkerObj.BWTASK.BWTPUT, msgZipStatus);

            // Unlike GetFile, the put always runs on the worker thread; only the way of waiting
            // differs.
            m_BgWorker.RunWorkerAsync(bwo);

            if (i_Async == true)
            {
                if (m_StatusDlg.ShowDialog(owner) != DialogResult.OK)
                {
                    m_StatusDlg = null;
                    m_BgWorker.CancelAsync();
                    result = false;     // cancelled
                }
            }
            else
            {   // explicitly syncronous put
                // Pumping messages keeps the window responsive. When called from a Windows Forms
                // thread, it also lets RunWorkerCompleted, which is raised on this thread, run
                // before IsBusy turns false.
                while (m_BgWorker.IsBusy)
                {
                    Application.DoEvents();
                }
                // Success means neither the worker nor RunWorkerCompleted recorded an error ID.
                result = (m_ErrorID == null);
            }

            Logger.LogInfo("CLTSAccessor.PutFile end. Result: {0} LocalFile: {1} ULDest: {2}", result, i_localSourcePath, i_ulDestPath);
            return result;
        }

        #endregion ILSAccessor methods...

        #region IUL20Accessor methods...

        /// <summary>
        /// Only 2.0 can list supported types; with 1.0 it returns false and null without setting an
        /// error.
        /// </summary>
        public bool GetSupportedFileTypes(out string[] o_fileTypes)
        {
            Logger.LogInfo("CLTSAccessor.GetSupportedFileTypes start.");

            bool bRes = false;
            o_fileTypes = null;

            ResetError();

            try
            {
                if (!m_UseUniLib10)
                {
                    o_fileTypes = m_UniLib20Client.getSupportedFileTypes();
                    bRes = true;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTGTSFTERR";
                m_ErrorMsg = ex.Message;
                LogException(ex, "GetSupportedFileTypes");
            }

            Logger.LogInfo("CLTSAccessor.GetSupportedFileTypes end. Result: {0}", bRes);
            return bRes;
        }
        #endregion IUL20Accessor methods...

        #region IULPermissionsAccessor methods...
        /// <summary>
        /// Permission probe. 1.0 has no privileges, so it returns true; 2.0 returns the
        /// uploadAllowed flag, which BgWorker_DoPut also checks. A thrown exception gives false
        /// with an error set.
        /// </summary>
        public bool CanWriteToPath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanWriteToPath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.uploadAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanWriteToPath");
            }

            Logger.LogInfo("CLTSAccessor.CanWriteToPath end. Result: {0}", bRes);
            return bRes;
        }

        /// <summary>
        /// Reports copyToAllowed for the node the path maps to, which Copy checks on its
        /// destination; true on 1.0.
        /// </summary>
        public bool CanCopyToPath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanCopyToPath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.copyToAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanCopyToPath");
            }

            Logger.LogInfo("CLTSAccessor.CanCopyToPath end. Result: {0}", bRes);
            return bRes;
        }

        /// <summary>
        /// Reports moveToAllowed for the node the path maps to, which Move checks on its
        /// destination; true on 1.0.
        /// </summary>
        public bool CanMoveToPath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanMoveToPath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.moveToAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanMoveToPath");
            }

            Logger.LogInfo("CLTSAccessor.CanMoveToPath end. Result: {0}", bRes);
            return bRes;
        }

        /// <summary>
        /// Reports copyFromAllowed for the node the path maps to, which Copy checks on its source;
        /// true on 1.0.
        /// </summary>
        public bool CanCopyFromPath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanCopyFromPath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.copyFromAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanCopyFromPath");
            }

            Logger.LogInfo("CLTSAccessor.CanCopyFromPath end. Result: {0}", bRes);
            return bRes;
        }

        /// <summary>
        /// Reports moveFromAllowed for the node the path maps to, which Move checks on its source;
        /// true on 1.0.
        /// </summary>
        public bool CanMoveFromPath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanMoveFromPath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.moveFromAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanMoveFromPath");
            }

            Logger.LogInfo("CLTSAccessor.CanMoveFromPath end. Result: {0}", bRes);
            return bRes;
        }

        /// <summary>
        /// Reports deleteAllowed, the same flag DeleteFile and DeleteDirectory check before
        /// deleting; true on 1.0.
        /// </summary>
        public bool CanDeletePath(string i_path)
        {
            Logger.LogInfo("CLTSAccessor.CanDeletePath start. Path: {0}", i_path);

            bool bRes = false;

            ResetError();

            try
            {
                if (m_UseUniLib10 == true)
                {
                    bRes = true;
                }
                else
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(i_path);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    bRes = fsp.deleteAllowed;
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTDRERR";
                m_ErrorMsg = ex.Message;
                ex.Data.Add("Path", i_path);
                LogException(ex, "CanDeletePath");
            }

            Logger.LogInfo("CLTSAccessor.CanDeletePath end. Result: {0}", bRes);
            return bRes;
        }

        #endregion IULPermissionsAccessor methods...

        #region Private methods...

        ///
        // BgWorker Private Methods...
        ///
        private delegate void SetPercentDone(int i_percentDone);
        /// <summary>
        /// Delegate types for Control.Invoke, which needs a delegate to run a call on the dialog's
        /// own thread.
        /// </summary>
        private delegate void SetStatusMsg(string i_stMsg);

        /// <summary>
        /// Each call replaces the worker and dialog fields and resets the progress baseline, so
        /// only one transfer can be tracked at a time. DoEvents first lets pending window messages
        /// be handled before the new dialog is created.
        /// </summary>
        private BgWorkerObj BgWorker_Initialize(string i_sourceName, string i_destName, BgWorkerObj.BWTASK i_task, string i_msgStatus)
        {
            Logger.LogInfo("CLTSAccessor.BgWorker_Initialize start. Source: {0} Dest: {1} Task: {2}", i_sourceName, i_destName, i_task);

            Application.DoEvents();
            m_BgWorker = new BackgroundWorker();
            {
                m_BgWorker.WorkerSupportsCancellation = true;
                m_BgWorker.DoWork += new DoWorkEventHandler(BgWorker_DoWork);
                m_BgWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(BgWorker_RunWorkerCompleted);
            }

            // The dialog is built here but only shown by GetFile or PutFile; its texts come from
            // the caller-set message properties.
            m_StatusDlg = new frmStatus();
            {
                m_OldPercentDone = 0;
                m_StatusDlg.MessageCancel = msgCancel;
                m_StatusDlg.MessageStatus = i_msgStatus;
                m_StatusDlg.MessageTitle = msgTitle;
            }

            BgWorkerObj bwo = new BgWorkerObj();
            bwo.SourceName = i_sourceName;
            bwo.DestinationName = i_destName;
            bwo.Task = i_task;

            Logger.LogInfo("CLTSAccessor.BgWorker_Initialize end. {0}", bwo.ToString());

            return bwo;
        }

        /// <summary>
        /// Runs on the worker thread. Result starts at 0 and the get or put handler sets -1 on
        /// failure, which BgWorker_RunWorkerCompleted then reads.
        /// </summary>
        private void BgWorker_DoWork(object i_sender, DoWorkEventArgs i_eventArg)
        {
            i_eventArg.Result = 0;
            BgWorkerObj bwo = (BgWorkerObj)i_eventArg.Argument;

            Logger.LogInfo("CLTSAccessor.BgWorker_DoWork start. {0}", bwo.ToString());

            if (bwo.Task == BgWorkerObj.BWTASK.BWTGET)
                BgWorker_DoGet(i_eventArg);
            else if (bwo.Task == BgWorkerObj.BWTASK.BWTPUT)
                BgWorker_DoPut(i_eventArg);

            Logger.LogInfo("CLTSAccessor.BgWorker_DoWork end. {0}", bwo.ToString());
            return;
        }

        /// <summary>
        /// Checks the 2.0 upload right for the destination, zips the source into a temp file with
        /// the fixed password, and uploads the zip. For 1.0 it then renames the uploaded temp name
        /// to the requested one. Each stage sets an error ID and Result -1 on failure, and later
        /// stages do not run.
        /// </summary>
        private void BgWorker_DoPut(DoWorkEventArgs i_eventArg)
        {
            BgWorkerObj bwo = (BgWorkerObj)i_eventArg.Argument;

            Logger.LogInfo("CLTSAccessor.BgWorker_DoPut start. {0}", bwo.ToString());

            // If the privilege call throws, canDoUpload stays false, and the final else branch
            // records a write-access message under the same error ID.
            bool canDoUpload = false;
            if (m_UseUniLib10)
            {
                canDoUpload = true;
            }
            else
            {
                try
                {
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(bwo.DestinationName);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    canDoUpload = fsp.uploadAllowed;
                }
                catch (Exception ex)
                {
                    m_ErrorID = "CLTFSPTFLERR";
                    m_ErrorMsg = ex.Message;
                    i_eventArg.Result = -1;
                    ex.Data.Add("ULPath", bwo.DestinationName);
                    LogException(ex, "BgWorker_DoPut - Upload");
                }
            }

            if (canDoUpload)
            {
                bool bZippedOK = false;

                // Since the code doesn't keep track of the multiple files ULS currently pushes up as
                // an atomic 'thing', join them up and upload them as a zip
                string zipFile = Path.GetTempFileName();				// try to create a file to zip it to
                try
                {
                    Logger.LogInfo("CLTSAccessor.BgWorker_DoPut - zipping {0} to {1}", bwo.SourceName, zipFile);
                    using (ZipFile zip = new Ionic.Zip.ZipFile())
                    {
                        zip.Password = "ZIP_PASSWORD_PLACEHOLDER";
                        // Only this one entry is added, and extraction later reads entry 0.
                        ZipEntry e = zip.AddFile(bwo.SourceName);
                        if (e != null)
                        {
                            // Progress is hooked before Save so Zip_SaveProgress can report
                            // percentages and cancel the save once the dialog is gone.
                            zip.SaveProgress += new EventHandler<SaveProgressEventArgs>(Zip_SaveProgress);
                            zip.Save(zipFile);
                            bZippedOK = true;
                        }
                    }
                }
                catch (Exception ex)
                {
                    m_ErrorID = "ZIPError";
                    m_ErrorMsg = "Unable to create ZIP File";
                    i_eventArg.Result = -1;
                    ex.Data.Add("Source", bwo.SourceName);
                    ex.Data.Add("ZippedFileToUpload", zipFile);
                    LogException(ex, "BgWorker_DoPut - Zip");
                }

                // Now start uploading it, and when done, chlage names to match store version
                if (bZippedOK)
                {
                    try
                    {
                        Logger.LogInfo("CLTSAccessor.BgWorker_DoPut - uploading {0} to {1}", zipFile, bwo.DestinationName);
                        UpdateStMsg(msgPutStatus);
                        UpdatePctDone(0);

                        // These hold the 1.0 meaning (application, account, bucket, root
                        // destination); for 2.0 the same slots carry member ID, owner and relative
                        // path.
                        string ulApp = UL10_APPLICATION_NAME;
                        string ulUserName = AccessKey;
                        string ulBucketName = BucketName;
                        string ulDestLib = "\\";
                        string ulSource = zipFile;

                        if (m_UseUniLib10)
                        {
                            m_FileTransferObj = new KWSFileTransfer(m_UniLibFileTransferUrl);
                        }
                        else
                        {
                            m_FileTransferObj = new FFFileTransfer(m_UniLibFileTransferUrl);
                            FileSystemNode fsn = CreateFileSystemNodeFromPath(bwo.DestinationName);
                            // For 2.0 the same Upload signature carries the acting member ID, the
                            // owner member ID and the relative path. For example, "\A B
                            // (u1)\Docs\a.txt" gives the owner of library "A B (u1)" and relative
                            // path "\Docs\a.txt".
                            ulApp = AccessKey;
                            ulUserName = fsn.ownerMemberId;
                            ulBucketName = fsn.relativePath;
                            ulDestLib = fsn.relativePath;
                        }

                        // The handler lets FileTransfer_Progress both update the dialog and cancel
                        // this transfer.
                        m_FileTransferObj.Progress += new ProgressEvent(FileTransfer_Progress);
                        if (m_FileTransferObj.Upload(ulApp, ulUserName, ulBucketName, ulDestLib, ulSource))
                        {   // Step 2...
                            // now rename the .ZIP file to what the student wants to name the entry
                            // The file is NOT zipped in the UL
                            string uploadName = Path.GetFileName(zipFile); // name used in temp folder
                            // For 1.0 the zip lands at the root under its temp name and is then
                            // moved to the destination's folder and name. For example, temp
                            // "tmp1A.tmp" and destination "\Docs\a.txt" move "\tmp1A.tmp" to
                            // folder "\Docs" with name "a.txt".
                            string newPath = Path.GetDirectoryName(bwo.DestinationName);
                            string newFileName = Path.GetFileName(bwo.DestinationName);
                            try
                            {
                                // 2.0 needs no rename, because its upload is already addressed to
                                // the destination's relative path.
                                if (m_UseUniLib10)
                                {
                                    m_UniLib10Client.move(UL10_APPLICATION_NAME, AccessKey, BucketName, "\\" + uploadName, newPath, newFileName, true);
                                }
                            }
                            catch (Exception ex)
                            {
                                m_ErrorID = "CLTFSPTFLERR";
                                m_ErrorMsg = ex.Message;
                                i_eventArg.Result = -1;
                                ex.Data.Add("Source", bwo.SourceName);
                                ex.Data.Add("Dest", bwo.DestinationName);
                                ex.Data.Add("ZippedFileToUpload", zipFile);
                                LogException(ex, "BgWorker_DoPut - Move");
                            }
                        }
                        else
                        {   // Upload() failed
                            m_ErrorID = "CLTFSPTFLERR";
                            // Only the first transfer error becomes the message; if there are
                            // none, the message stays null and RunWorkerCompleted keeps the error
                            // ID already set.
                            if ((m_FileTransferObj.Errors != null) && (m_FileTransferObj.Errors.Count > 0))
                                m_ErrorMsg = m_FileTransferObj.Errors[0];
                            i_eventArg.Result = -1;
                        }
                    }
                    catch (Exception ex)
                    {
                        m_ErrorID = "CLTFSPTFLERR";
                        m_ErrorMsg = ex.Message;
                        i_eventArg.Result = -1;
                        ex.Data.Add("ZippedFileToUpload", zipFile);
                        LogException(ex, "BgWorker_DoPut - Upload");
                    }

                    // The temp zip is removed whether or not the upload succeeded.
                    File.Delete(zipFile);			// wack the zip file

                    // A cancel requested during the upload is reported only after cleanup, by
                    // setting Cancel so RunWorkerCompleted sees Cancelled.
                    if (m_BgWorker.CancellationPending == true)
                    {
                        i_eventArg.Cancel = true;
                    }
                }
            }
            else
            {
                m_ErrorID = "CLTFSPTFLERR";
                m_ErrorMsg = String.Format("Do not have write access to {0}", bwo.DestinationName);
                i_eventArg.Result = -1;
                Logger.LogWarning("CLTSAccessor.BgWorker_DoPut - {0} does not have write access to {1}", this.AccessKey, bwo.DestinationName);
            }

            Logger.LogInfo("CLTSAccessor.BgWorker_DoPut end. {0}", bwo.ToString());
        }

        /// <summary>
        /// Fetches the download URL and downloads into a temp file. It then extracts the first zip
        /// entry to the destination, trying the fixed password and then the caller's own password.
        /// A file that fails to unzip for other reasons is treated as not zipped and moved into
        /// place as downloaded.
        /// </summary>
        private void BgWorker_DoGet(DoWorkEventArgs i_eventArg)
        {
            BgWorkerObj bwo = (BgWorkerObj)i_eventArg.Argument;
            // GetTempFileName creates the file, so the download writes over an existing empty
            // file.
            string tmpFile = Path.GetTempFileName();

            Logger.LogInfo("CLTSAccessor.BgWorker_DoGet start. {0} Temp: {1}", bwo.ToString(), tmpFile);

            try
            {
                string txUrl = null;
                if (m_UseUniLib10)
                {
                    m_FileTransferObj = new KWSFileTransfer(m_UniLibFileTransferUrl);
                    // For 1.0 the download URL comes from the service by account, bucket and path;
                    // the 2.0 equivalent below takes the mapped node.
                    txUrl = m_UniLib10Client.getFileDownloadLocation(UL10_APPLICATION_NAME,
                                                                     AccessKey, BucketName, bwo.SourceName);
                }
                else
                {
                    m_FileTransferObj = new FFFileTransfer(m_UniLibFileTransferUrl);
                    FileSystemNode fsn = CreateFileSystemNodeFromPath(bwo.SourceName);
                    FileSystemPrivileges fsp = m_UniLib20Client.getFileSystemPrivileges(AccessKey, fsn);
                    // A denied download stops before any transfer, and removes the temp file just
                    // created.
                    if (fsp.downloadAllowed == false)
                    {
                        m_ErrorID = "CLTFSGTFLERR";
                        m_ErrorMsg = string.Format("Not allowed to download file {0}", bwo.SourceName);
                        i_eventArg.Result = -1;
                        File.Delete(tmpFile);
                        return;
                    }

                    Logger.LogInfo("CLTSAccessor.BgWorker_DoGet - retrieving download location for {0}", bwo.SourceName);
                    txUrl = m_UniLib20Client.getFileDownloadLocation(AccessKey, fsn);
                }
                
                m_FileTransferObj.Progress += new ProgressEvent(FileTransfer_Progress);

                Logger.LogInfo("CLTSAccessor.BgWorker_DoGet - downloading {0} to {1}", txUrl, tmpFile);
                // The progress handler is attached first, so cancelling the dialog during Download
                // stops the transfer.
                m_FileTransferObj.Download(txUrl, tmpFile);
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSGTFLERR";
                m_ErrorMsg = ex.Message;
                i_eventArg.Result = -1;
                ex.Data.Add("Source", bwo.SourceName);
                ex.Data.Add("TempFile", tmpFile);
                LogException(ex, "BgWorker_DoGet - Download");
                // A failed download returns with Result -1 before any unzip is tried.
                return;
            }

            try
            {
                Logger.LogInfo("CLTSAccessor.BgWorker_DoGet - unzipping {0} to {1}", tmpFile, bwo.DestinationName);
                UpdateStMsg(msgUnzipStatus);
                UpdatePctDone(0);
                // ZipFile.Read opens the downloaded temp file, and FileMode.Create creates the
                // destination or truncates an existing one.
                using (ZipFile zip = Ionic.Zip.ZipFile.Read(tmpFile))
                {
                    using (FileStream fs = new FileStream(bwo.DestinationName, System.IO.FileMode.Create))
                    {
                        zip.ExtractProgress += new EventHandler<ExtractProgressEventArgs>(Zip_ExtractProgress);
                        try
                        {
                            // Only entry 0 is extracted, matching the single-entry zips that
                            // BgWorker_DoPut builds.
                            zip[0].ExtractWithPassword(fs, "ZIP_PASSWORD_PLACEHOLDER");
                        }
                        catch (Exception ex) when (IsWrongPassword(ex) && !string.IsNullOrEmpty(bwo.Password))
                        {   // zipped with the file's own password
                            // Discards bytes the failed attempt may already have written, so the
                            // retry starts on an empty stream.
                            fs.SetLength(0);
                            fs.Position = 0;
                            zip[0].ExtractWithPassword(fs, bwo.Password);
                        }
                    }
                }
            }
            catch (Exception ex) when (IsWrongPassword(ex) && bwo.Password != null)
            {
                m_ErrorID = "CLTFSGTFLERR";
                m_ErrorMsg = (bwo.Password.Length == 0) ? "NEED_PASSWORD" : "INCORRECT_DALNELIO_PASSWORD";
                i_eventArg.Result = -1;
                LogException(ex, "BgWorker_DoGet - Unzip");
                File.Delete(bwo.DestinationName);
            }
            catch (Exception ex)
            {
                ex.Data.Add("TempFile", tmpFile);
                ex.Data.Add("Dest", bwo.DestinationName);
                LogException(ex, "BgWorker_DoGet - Unzip");

                // It could be a version that is NOT zipped: just move the file to the content path
                if (File.Exists(bwo.DestinationName)) File.Delete(bwo.DestinationName);
                File.Move(tmpFile, bwo.DestinationName);
            }

            // File.Delete does not throw for a missing file, so this also runs after the temp file
            // was moved into place.
            File.Delete(tmpFile);			// wack the temp file

            if (m_BgWorker.CancellationPending == true)
            {
                i_eventArg.Cancel = true;
            }

            i_eventArg.Result = 0;

            Logger.LogInfo("CLTSAccessor.BgWorker_DoGet end. {0}", bwo.ToString());
        }

        // A wrong ZipCrypto password passes the one-byte check 1 time in 256 and then fails the CRC,
        // or the inflation of what it decrypted.
        private static bool IsWrongPassword(Exception ex)
        {
            // Used as an exception filter in BgWorker_DoGet, so it has to return without throwing;
            // each test is a plain type check.
            return ex is BadPasswordException || ex is BadCrcException || ex is Ionic.Zlib.ZlibException;
        }

        /// <summary>
        /// With a Windows Forms caller, this is raised on the thread that started the worker. A
        /// cancel becomes UserCancel. An escaped exception or nonzero Result keeps any specific
        /// error the worker set, or else falls back to RWERR with the first transfer error. The
        /// dialog is then closed and the field cleared, so later progress callbacks cancel.
        /// </summary>
        private void BgWorker_RunWorkerCompleted(object i_sender, RunWorkerCompletedEventArgs i_eventArg)
        {
            Logger.LogInfo("CLTSAccessor.BgWorker_RunWorkerCompleted begin");

            if (i_eventArg.Cancelled == true)
            {
                Logger.LogInfo("CLTSAccessor.BgWorker_RunWorkerCompleted - User Cancelled");

                m_ErrorID = "UserCancel";
                m_ErrorMsg = "Operation cancelled at user request.";
                if (m_StatusDlg != null) m_StatusDlg.CloseFromError();
            }
            else if (i_eventArg.Error != null || Convert.ToInt32(i_eventArg.Result) != 0)
            {
                if (m_ErrorID == null || m_ErrorID.Length == 0)
                {
                    m_ErrorID = "RWERR";
                    m_ErrorMsg = (m_FileTransferObj != null && m_FileTransferObj.Errors != null && m_FileTransferObj.Errors.Count > 0) ? m_FileTransferObj.Errors[0] : "";

                    Logger.LogInfo("CLTSAccessor.BgWorker_RunWorkerCompleted - Error: {0} / {1}", m_ErrorID, m_ErrorMsg);
                }
                if (m_StatusDlg != null)
                    m_StatusDlg.CloseFromError();
            }
            else
            {
                Logger.LogInfo("CLTSAccessor.BgWorker_RunWorkerCompleted - Success");

                if (m_StatusDlg != null)
                    m_StatusDlg.CloseSuccessfully();
            }

            // Cleared in every branch so a late progress callback from this transfer reads the
            // transfer as cancelled and stops.
            m_StatusDlg = null;
        }

        /// <summary>
        /// Runs on the worker thread during zip.Save. A null dialog means the user cancelled, so
        /// the save is cancelled unless it has already completed. For example, 2,500 of 10,000
        /// bytes read gives 2500 / (0.01 × 10000) = 25 percent.
        /// </summary>
        private void Zip_SaveProgress(object i_sender, SaveProgressEventArgs i_eventArg)
        {
            if (m_StatusDlg == null && i_eventArg.EventType != Ionic.Zip.ZipProgressEventType.Saving_Completed)
            {
                i_eventArg.Cancel = true;
                return;
            }

            if (i_eventArg.EventType == ZipProgressEventType.Saving_EntryBytesRead)
            {
                double pctDone = i_eventArg.BytesTransferred / (.01 * i_eventArg.TotalBytesToTransfer);
                int pctComplete = (int)(pctDone);
                // The comparison avoids a cross-thread Invoke for every block read when the whole
                // percentage has not changed.
                if (pctComplete != m_OldPercentDone)
                {
                    UpdatePctDone(pctComplete);
                    m_OldPercentDone = pctComplete;
                }
            }
        }

        /// <summary>
        /// Cancels extraction under the same rule Zip_SaveProgress uses for saving, and leaves the
        /// change check to UpdatePctDone. For example, 750 of 1,000 bytes written gives 75 percent.
        /// </summary>
        private void Zip_ExtractProgress(object i_sender, ExtractProgressEventArgs i_eventArg)
        {
            if (m_StatusDlg == null && i_eventArg.EventType != Ionic.Zip.ZipProgressEventType.Extracting_AfterExtractAll)
            {
                i_eventArg.Cancel = true;
                return;
            }

            if (i_eventArg.EventType == ZipProgressEventType.Extracting_EntryBytesWritten)
            {
                double pctDone = i_eventArg.BytesTransferred / (.01 * i_eventArg.TotalBytesToTransfer);
                int pctComplete = (int)(pctDone);
                UpdatePctDone(pctComplete);
            }
        }

        /// <summary>
        /// Target of the SetPercentDone delegate, run on the dialog's thread; the dialog may have
        /// been cleared by then, so the null check is repeated.
        /// </summary>
        private void UpdatePercentDone(int i_percentDone)
        {
            if (m_StatusDlg != null)
                m_StatusDlg.PercentDone = i_percentDone;
        }
        /// <summary>
        /// Called from the worker thread, where Invoke blocks until the dialog's thread has applied
        /// the value. Only changed values are sent, so repeated calls with the same percentage cost
        /// nothing.
        /// </summary>
        private void UpdatePctDone(int i_percentDone)
        {
            if (i_percentDone != m_OldPercentDone && m_StatusDlg != null)
            {
                if (m_StatusDlg.InvokeRequired == true)
                {
                    SetPercentDone spDlg = new SetPercentDone(UpdatePercentDone);
                    m_StatusDlg.Invoke(spDlg, new object[] { i_percentDone });
                }
                else m_StatusDlg.PercentDone = i_percentDone;
                m_OldPercentDone = i_percentDone;
            }
        }

        /// <summary>
        /// Invoke target for UpdateStMsg, run on the dialog's thread.
        /// </summary>
        private void SetStMsg(string i_stMsg)
        {
            if (m_StatusDlg != null)
                m_StatusDlg.MessageStatus = i_stMsg;
        }
        /// <summary>
        /// Lets the worker change the dialog text, for example from the zip status to msgPutStatus,
        /// marshalling to the dialog's thread when needed.
        /// </summary>
        private void UpdateStMsg(string i_stMsg)
        {
            if (m_StatusDlg != null)
            {
                if (m_StatusDlg.InvokeRequired == true)
                {
                    SetStatusMsg ssMsg = new SetStatusMsg(SetStMsg);
                    m_StatusDlg.Invoke(ssMsg, new object[] { i_stMsg });
                }
                else m_StatusDlg.MessageStatus = i_stMsg;
            }
        }

        /// <summary>
        /// Progress callback from the transfer object. A null dialog before 100 percent means the
        /// user cancelled, so the transfer is stopped. At 100 percent with no dialog, the update is
        /// simply skipped.
        /// </summary>
        private void FileTransfer_Progress()
        {
            int pctDone = m_FileTransferObj.PercentComplete;
            if (m_StatusDlg == null && pctDone != 100)
            {
                m_FileTransferObj.CancelTransfer();
                return;
            }
            UpdatePctDone(pctDone);
        }

        /// <summary>
        /// Called at the start of operations so GetErrorMsg reports only the latest one.
        /// </summary>
        private void ResetError()
        {
            m_ErrorID = null;
            m_ErrorMsg = null;
        }

        /// <summary>
        /// Clears the error fields, then asks the service isUp. False with CLTFSDOWN means the
        /// service answered that it is down; false with CLTFSISUPERR means the call itself failed.
        /// </summary>
        private bool IsUniLibAccessible()
        {
            bool result = false;
            ResetError();

            try
            {
                if (m_UseUniLib10)
                {
                    result = m_UniLib10Client.isUp();
                }
                else
                {
                    result = m_UniLib20Client.isUp();
                }
                if (!result)
                {
                    m_ErrorID = "CLTFSDOWN";
                    m_ErrorMsg = "Connection was established, but there was a server processing error.";
                }
            }
            catch (Exception ex)
            {
                m_ErrorID = "CLTFSISUPERR";
                m_ErrorMsg = ex.Message;
                LogException(ex, "IsUniLibAccessible");
            }

            Logger.LogInfo("CLTSAccessor.IsUniLibAccessible end. Result: {0}", result);
            return result;
        }

        /// <summary>
        /// Builds the 2.0 root listing in a fixed order: the user's own library, then parent
        /// accounts, managed accounts and shared collection names. A failed fetch is only logged,
        /// giving an empty array and no error ID. On 1.0 the result is always empty.
        /// </summary>
        private string[] GetStartingDirectories()
        {
            Logger.LogInfo("CLTSAccessor.GetStartingDirectories start");

            List<string> subDirs = new List<string>();

            if (m_UseUniLib10 == false)
            {
                if (m_UniLib20VisibleLibraries == null)
                {
                    try
                    {
                        Logger.LogInfo("CLTSAccessor.GetStartingDirectories - calling getVisibleLibraries({0})", AccessKey);
                        m_UniLib20VisibleLibraries = m_UniLib20Client.getVisibleLibraries(AccessKey);
                    }
                    catch (Exception ex)
                    {
                        LogException(ex, "GetStartingDirectories");
                    }
                }

                if (m_UniLib20VisibleLibraries != null)
                {
                    //* User
                    if (m_UniLib20VisibleLibraries.userAccount != null)
                    {
                        Logger.LogInfo("CLTSAccessor.GetStartingDirectories - add user: {0}", m_UniLib20VisibleLibraries.userAccount.username);
                        subDirs.Add(FormatUserDirectory(m_UniLib20VisibleLibraries.userAccount));
                    }
                    else Logger.LogWarning("CLTSAccessor.GetStartingDirectories - getVisibleLibraries - No User Account");

                    //* Parent
                    if (m_UniLib20VisibleLibraries.parentAccounts != null)
                    {
                        foreach (UserAccount userAccount in m_UniLib20VisibleLibraries.parentAccounts)
                        {
                            Logger.LogInfo("CLTSAccessor.GetStartingDirectories - add parent: {0}", userAccount.username);
                            subDirs.Add(FormatUserDirectory(userAccount));
                        }
                    }
                    else Logger.LogInfo("CLTSAccessor.GetStartingDirectories - getVisibleLibraries - No Parent Accounts");

                    //* Managed
                    if (m_UniLib20VisibleLibraries.managedAccounts != null)
                    {
                        foreach (UserAccount userAccount in m_UniLib20VisibleLibraries.managedAccounts)
                        {
                            Logger.LogInfo("CLTSAccessor.GetStartingDirectories - add managed: {0}", userAccount.username);
                            subDirs.Add(FormatUserDirectory(userAccount));
                        }
                    }
                    else Logger.LogInfo("CLTSAccessor.GetStartingDirectories - getVisibleLibraries - No Managed Accounts");

                    //* Shared
                    if (m_UniLib20VisibleLibraries.sharedCollections != null
                    && m_UniLib20VisibleLibraries.sharedCollections.collectionNames != null)
                    {
                        foreach (string collectionName in m_UniLib20VisibleLibraries.sharedCollections.collectionNames)
                        {
                            Logger.LogInfo("CLTSAccessor.GetStartingDirectories - add shared: {0}", collectionName);
                            // Shared collections are listed by raw name rather than through
                            // FormatUserDirectory, and CreateFileSystemNodeFromPath matches them
                            // the same way.
                            subDirs.Add(collectionName);
                        }
                    }
                    else Logger.LogInfo("CLTSAccessor.GetStartingDirectories - getVisibleLibraries - No Shared Collections Accounts");
                }
                else Logger.LogWarning("CLTSAccessor.GetStartingDirectories - getVisibleLibraries failed");
            }

            Logger.LogInfo("CLTSAccessor.GetStartingDirectories end. DirCount: {0}", (subDirs == null) ? 0 : subDirs.Count);
            return subDirs.ToArray();
        }

        /// <summary>
        /// Maps a display path to a 2.0 node. The first segment names a library, looked up among
        /// the user, parent, managed and shared entries in that order, and the rest becomes the
        /// relative path. Unknown first segments, the root, empty paths, a failed cache fetch and
        /// every 1.0 call give owner "0" and path "\".
        /// </summary>
        private FileSystemNode CreateFileSystemNodeFromPath(string i_path)
        {
            FileSystemNode result = new FileSystemNode { ownerMemberId = "0", relativePath = "\\" };
            string type = string.Empty;

            if (!string.IsNullOrEmpty(i_path) && m_UseUniLib10 == false)
            {
                string memberId = null;
                string path = null;

                // Get our Libraries
                if (m_UniLib20VisibleLibraries == null)
                {
                    try
                    {
                        // A fetch failure is only logged; the default node is then returned.
                        m_UniLib20VisibleLibraries = m_UniLib20Client.getVisibleLibraries(AccessKey);
                    }
                    catch (Exception ex)
                    {
                        LogException(ex, "CreateFileSystemNodeFromPath");
                    }
                }

                if (m_UniLib20VisibleLibraries != null)
                {
                    int i = 0;
                    // A leading backslash is skipped, so "\A B (u1)\Docs" and "A B (u1)\Docs" map
                    // alike.
                    if (i_path[0] == '\\') i = 1;

                    // The top of the UL20 HTTP system is ROOT, so there's no knowledge (here) of sub dirs by ID
                    // ID Numbers generally map to directory names in the portal sense. Soooo...
                    // MicroChange the protocol a bit to accept the directory by name, peek out the directory
                    // look up the associated ID internally, and use it to work the file i/o

                    // In the block below, for each library type (user, parent, managed, shared)...
                    //      get its display name
                    //      compare it to the name starting the relative path
                    //      grab the members ID as the return's IDString
                    //      Leave the relative path (already split apart) as the UL 2.0 service expects

                    int pathIndex = i_path.IndexOf('\\', i);
                    // With no further backslash, the whole rest of the path is the library name.
                    // For example, "\A B (u1)" gives pathIndex 9 (its length), name "A B (u1)" and
                    // relative path "\".
                    if (pathIndex < i)
                    {
                        pathIndex = i_path.Length;
                    }
                    // A zero-length first segment, as for "\" alone or a path starting with two
                    // backslashes, leaves the default node.
                    if (pathIndex > i)
                    {
                        // For example, with "\A B (u1)\Docs", i is 1 and the next backslash is at
                        // 9, so the name is "A B (u1)" and the path is "\Docs".
                        string subDirString = i_path.Substring(i, pathIndex - i);
                        path = i_path.Substring(pathIndex);

                        if (string.IsNullOrEmpty(path))
                            path = "\\";

                        // The first match wins, so if two libraries format to the same text, the
                        // member ID from the earlier group is used.
                        if (m_UniLib20VisibleLibraries.userAccount != null && IsMatch(subDirString, m_UniLib20VisibleLibraries.userAccount))
                        {
                            type = "User";
                            memberId = m_UniLib20VisibleLibraries.userAccount.memberId;
                        }
                        else
                        {
                            if (m_UniLib20VisibleLibraries.parentAccounts != null)
                            {
                                foreach (UserAccount userAccount in m_UniLib20VisibleLibraries.parentAccounts)
                                {
                                    if (this.IsMatch(subDirString, userAccount))
                                    {
                                        type = "Parent";
                                        memberId = userAccount.memberId;
                                        break;
                                    }
                                }
                            }
                            // Each later group is searched only while no match has been found.
                            if (memberId == null && m_UniLib20VisibleLibraries.managedAccounts != null)
                            {
                                foreach (UserAccount userAccount in m_UniLib20VisibleLibraries.managedAccounts)
                                {
                                    if (this.IsMatch(subDirString, userAccount))
                                    {
                                        type = "Managed";
                                        memberId = userAccount.memberId;
                                        break;
                                    }
                                }
                            }
                            if (memberId == null && m_UniLib20VisibleLibraries.sharedCollections != null && m_UniLib20VisibleLibraries.sharedCollections.collectionNames != null)
                            {
                                foreach (string collectionName in m_UniLib20VisibleLibraries.sharedCollections.collectionNames)
                                {
                                    if (subDirString.Equals(collectionName, StringComparison.OrdinalIgnoreCase))
                                    {
                                        type = "Shared";
                                        memberId = m_UniLib20VisibleLibraries.sharedCollections.memberId;
                                        // All shared collections use one member ID, so the
                                        // collection name is kept at the front of the relative
                                        // path to tell them apart. For example, "\Maps\x" with
                                        // collection "Maps" becomes "\Maps\x".
                                        path = "\\" + collectionName + path;
                                        break;
                                    }
                                }
                            }
                        }
                        // Only a match replaces the default owner and path.
                        if (memberId != null)
                        {
                            result.ownerMemberId = memberId;
                            result.relativePath = path;
                        }
                    }
                }
            }

            Logger.LogInfo("CLTSAccessor.CreateFileSystemNodeFromPath end. Path: {0} Type: {1} Owner: {2} RelPath: {3}", i_path, type, result.ownerMemberId, result.relativePath);
            return result;
        }

        /// <summary>
        /// Reads the file-transfer URL from the machine registry, first under the native view and
        /// then under the 32-bit Wow6432Node view. A missing key, a missing or empty value, or a
        /// registry exception each fall back to the version's default.
        /// </summary>
        private string GetUniLibFileTransferUrl()
        {
            string result = string.Empty;
            // The value name depends on the version set in the constructor, so m_UseUniLib10 must
            // be assigned before this is called.
            string uniLibFileTransferUrlKey = (m_UseUniLib10) ? "WSULFTURL" : "FFULFTURL";
            string defaultUrl = (m_UseUniLib10) ? DEFAULT_UL10_FILE_TRANSFER_URL : DEFAULT_UL20_FILE_TRANSFER_URL;

            try
            {
                Microsoft.Win32.RegistryKey webLicKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\DALNELIO\Welnemex 3000\WebLic");
                if (webLicKey != null)
                {
                    object oUrl = webLicKey.GetValue(uniLibFileTransferUrlKey);
                    if (oUrl != null)
                    {
                        result = oUrl.ToString();
                    }
                }

                // The 32-bit view is consulted only when the native view gave nothing usable.
                if (string.IsNullOrEmpty(result))
                {
                    webLicKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Wow6432Node\DALNELIO\Welnemex 3000\WebLic");
                    if (webLicKey != null)
                    {
                        object oUrl = webLicKey.GetValue(uniLibFileTransferUrlKey);
                        if (oUrl != null)
                        {
                            result = oUrl.ToString();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogException(ex, "GetUniLibFileTransferUrl");
            }

            Logger.LogInfo("CLTSAccessor.GetUniLibFileTransferUrl end. URL: {0}", string.IsNullOrEmpty(result) ? defaultUrl : result);
            return string.IsNullOrEmpty(result) ? defaultUrl : result;
        }

        /// <summary>
        /// Resolves the service URL the same way GetUniLibFileTransferUrl resolves the transfer
        /// URL, with its own value names and defaults.
        /// </summary>
        private string GetUniLibServiceUrl()
        {
            string result = string.Empty;
            string uniLibServiceUrlKey = (m_UseUniLib10) ? "WSULURL" : "FFULURL";
            string defaultUrl = (m_UseUniLib10) ? DEFAULT_UL10_SERVICE_URL : DEFAULT_UL20_SERVICE_URL;

            try
            {
                Microsoft.Win32.RegistryKey webLicKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\DALNELIO\Welnemex 3000\WebLic");
                if (webLicKey != null)
                {
                    object oUrl = webLicKey.GetValue(uniLibServiceUrlKey);
                    if (oUrl != null)
                    {
                        result = oUrl.ToString();
                    }
                }

                if (string.IsNullOrEmpty(result))
                {
                    webLicKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Wow6432Node\DALNELIO\Welnemex 3000\WebLic");
                    if (webLicKey != null)
                    {
                        object oUrl = webLicKey.GetValue(uniLibServiceUrlKey);
                        if (oUrl != null)
                        {
                            result = oUrl.ToString();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogException(ex, "GetUniLibServiceUrl");
            }

            Logger.LogInfo("CLTSAccessor.GetUniLibServiceUrl end. URL: {0}", string.IsNullOrEmpty(result) ? defaultUrl : result);
            return string.IsNullOrEmpty(result) ? defaultUrl : result;
        }

        /// <summary>
        /// Adds the version, both URLs and the member ID to the exception's Data before logging.
        /// Data.Add throws on an existing key, so callers must not add these keys themselves, and
        /// one exception must not pass through here twice.
        /// </summary>
        private void LogException(Exception i_ex, string i_sender)
        {
            i_ex.Data.Add("ULVersion", (m_UseUniLib10) ? "1.0" : "2.0");
            i_ex.Data.Add("FileTransferUrl", m_UniLibFileTransferUrl);
            i_ex.Data.Add("ServiceUrl", m_UniLibServiceUrl);
            i_ex.Data.Add("DistrictOrMemberID", AccessKey);
            Logger.LogException(i_ex, i_sender);
        }

        #region CLTS IDString to FileTransferObj with ID String translation methods...

        /// <summary>
        /// Builds a library's display name, which the root and managed listings show and IsMatch
        /// compares against. For first name "A", last name "B" and username "u1": FirstLastUsername
        /// gives "A B (u1)", UsernameFirstLast gives "u1 (A B)", and Username or any other value
        /// gives "u1".
        /// </summary>
        private string FormatUserDirectory(UserAccount ua)
        {
            string result = null;
            switch (m_UserDirectoryFormat)
            {
                case KWSUserDirectoryFormat.FirstLastUsername:
                    result = string.Format("{0} {1} ({2})", ua.firstName, ua.lastName, ua.username);
                    break;
                case KWSUserDirectoryFormat.UsernameFirstLast:
                    result = string.Format("{0} ({1} {2})", ua.username, ua.firstName, ua.lastName);
                    break;
                case KWSUserDirectoryFormat.Username:
                default:
                    result = string.Format("{0}", ua.username);
                    break;
            }
            return result;
        }

        /// <summary>
        /// Formats the account in the current format and compares ignoring case, so "a b (U1)"
        /// matches "A B (u1)". A name built in another format does not match.
        /// </summary>
        private bool IsMatch(string formattedName, UserAccount ua)
        {
            string uaFormatted = FormatUserDirectory(ua);
            return uaFormatted.Equals(formattedName, StringComparison.OrdinalIgnoreCase);
        }

        #endregion CLTS IDString to FileTransferObj with ID String translation methods...

        #endregion Private methods... 
    }
}
