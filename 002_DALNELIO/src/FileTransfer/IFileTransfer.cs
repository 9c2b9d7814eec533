using System.Collections.Generic;

namespace DALNELIO.FileTransfer
{
    /// <summary>Raised after each block of a download or upload; read PercentComplete for the state.</summary>
    public delegate void ProgressEvent();

    /// <summary>
    /// Moves files between this machine and the library's file transfer server. The business
    /// logic uses this interface only (FFFileTransfer for Uni-Lib 2.0, KWSFileTransfer for 1.0).
    /// </summary>
    public interface IFileTransfer
    {
        /// <summary>0..100 for the running or last transfer.</summary>
        int PercentComplete { get; }

        /// <summary>Messages of the last transfer that failed; empty after a successful one.</summary>
        List<string> Errors { get; }

        event ProgressEvent Progress;

        /// <summary>Stops the running transfer after its current block; it then returns false.</summary>
        void CancelTransfer();

        /// <summary>Stores the file found at remotePath (relative to the transfer server) in localFile.</summary>
        bool Download(string remotePath, string localFile);

        /// <summary>
        /// Sends localFilePath to the library. The meaning of the first four arguments depends on
        /// the service version: see FFFileTransfer.Upload and KWSFileTransfer.Upload.
        /// </summary>
        bool Upload(string userMemberId, string owningMemberId, string filename, string ulOwnerRelativePath, string localFilePath);
    }
}
