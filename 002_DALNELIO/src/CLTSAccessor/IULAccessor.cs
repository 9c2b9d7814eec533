namespace DALNELIO.CLTSAccessor
{
    /// <summary>
    /// Browsing and changing an online universal library: buckets, folders and files.
    /// Methods return false (or a non-zero short) on failure; GetErrorMsg then tells why.
    /// </summary>
    public interface IULAccessor
    {
        /// <summary>Bucket Name for Content Library</summary>
        string BucketName { get; set; }
        /// <summary>Access Key for Authentication (district, account or member ID)</summary>
        string AccessKey { get; set; }
        /// <summary>Secret Key for Authentication</summary>
        string SecretKey { get; set; }

        bool BucketExists();
        bool CreateBucket();
        bool CreateBucket(string strRegion);
        string GetBucketRegion();
        short GetDirectories(string i_path, out string[] o_subDirs);
        void GetErrorMsg(out string o_strErrID, out string o_strErrMsg);
        short GetFiles(string i_path, out string[] o_fileNames);
        bool GetProperties(string i_path, out long o_size, out System.DateTime o_lastModDate);
        bool CreateDirectory(string i_path);
        bool DeleteDirectory(string i_path);
        bool DeleteDirectory(string i_path, bool i_bDeleteSubDirs);
        bool DeleteFile(string i_filePath);
        bool Exists(string i_path);
        bool Move(string i_oldPath, string i_newPath, bool i_bRename);
        bool Copy(string i_oldPath, string i_newPath);
    }
}
