/*
 * Moves files to and from the Uni-Lib 1.0 transfer server with plain HttpWebRequest calls and logs
 * each start, error and result. Download and Upload both begin with Reset and push their bytes
 * through Copy, which raises Progress and checks for a cancel between blocks. Both end with
 * Finish, which turns the collected Errors and the cancel flag into the boolean result.
 * CancelTransfer only sets a flag, so a cancel takes effect at the next block boundary. Errors and
 * PercentComplete describe the latest call only.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using KWSClasses.Logging;

namespace DALNELIO.FileTransfer
{
    /// <summary>
    /// File transfer of Uni-Lib 1.0: HTTP GET download and multipart POST upload to
    /// (url)/ul/upload_file, which stores the file under its own name in a folder of a bucket.
    /// The server answers "SUCCESS" or "FAILURE( message | message )".
    /// </summary>
    public class KWSFileTransfer : IFileTransfer
    {
        private readonly string m_Url;
        /// <summary>
        /// Set by CancelTransfer and cleared by Reset at the start of each transfer. Copy and
        /// Finish read it.
        /// </summary>
        private bool m_bCancel;

        public int PercentComplete { get; private set; }
        public List<string> Errors { get; private set; }
        public event ProgressEvent Progress;

        /// <summary>i_Url is the transfer server's address without a trailing slash.</summary>
        public KWSFileTransfer(string i_Url)
        {
            m_Url = i_Url;
            // Starts as an empty list so Errors is not null before the first transfer.
            Errors = new List<string>();
        }

        public void CancelTransfer()
        {
            m_bCancel = true;
            Logger.LogWarning("KWSFileTransfer.CancelTransfer");
        }

        public bool Download(string remotePath, string localFile)
        {
            Logger.LogInfo("KWSFileTransfer.Download start. Url: {0} RemotePath: {1} LocalFile: {2}", m_Url, remotePath, localFile);
            // Clears the progress, errors and any cancel left from the previous transfer.
            Reset();
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(m_Url + remotePath);
            // -1 means no timeout, so a long transfer is not cut off by the request timer.
            request.Timeout = -1;
            using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
            using (Stream input = response.GetResponseStream())
            using (Stream output = File.Create(localFile))
            {
                // ContentLength is -1 when the server sends no length, and Copy then leaves
                // PercentComplete at 0. A false result from a cancel is not checked here because
                // Finish reads the flag itself.
                Copy(input, output, response.ContentLength);
            }
            return Finish("Download");
        }

        /// <summary>
        /// Uni-Lib 1.0 upload: the file keeps its local name and goes to dirPath in the bucket
        /// (applicationName, accountId, bucketName); CLTSAccessor then moves it into place.
        /// </summary>
        public bool Upload(string applicationName, string accountId, string bucketName, string dirPath, string localFilePath)
        {
            Logger.LogInfo("KWSFileTransfer.Upload start. Account: {0} Bucket: {1} Dir: {2} Local Path: {3}", accountId, bucketName, dirPath, localFilePath);
            Reset();
            // The boundary is the dashes plus the current tick count in hex, so it differs from
            // one call to the next.
            string boundary = "----------------------------" + DateTime.Now.Ticks.ToString("x");
            StringBuilder head = new StringBuilder();
            // Each of the four fields becomes one form-data part, in this order, ahead of the file
            // part.
            foreach (var field in new[] { new[] { "applicationName", applicationName }, new[] { "accountId", accountId }, new[] { "bucketName", bucketName }, new[] { "dirPath", dirPath } })
                head.AppendFormat("--{0}\r\nContent-Disposition: form-data; name=\"{1}\"\r\n\r\n{2}\r\n", boundary, field[0], field[1]);
            // The file part's header closes head; the file's raw bytes follow it directly in the
            // body.
            head.AppendFormat("--{0}\r\nContent-Disposition: form-data; name=\"file\"; filename=\"{1}\"\r\nContent-Type: application/octet-stream\r\n\r\n", boundary, Path.GetFileName(localFilePath));
            byte[] headBytes = Encoding.UTF8.GetBytes(head.ToString());
            byte[] tailBytes = Encoding.UTF8.GetBytes("\r\n--" + boundary + "--\r\n");

            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(m_Url + "/ul/upload_file");
            request.Method = "POST";
            request.Timeout = -1;
            request.ContentType = "multipart/form-data; boundary=" + boundary;
            using (FileStream file = File.OpenRead(localFilePath))
            {
                // The length must equal the bytes written. For example, a 500-byte head, a
                // 10,000-byte file and a 48-byte tail give 10,548.
                request.ContentLength = headBytes.Length + file.Length + tailBytes.Length;
                using (Stream body = request.GetRequestStream())
                {
                    body.Write(headBytes, 0, headBytes.Length);
                    if (!Copy(file, body, file.Length))
                    {   // the request is incomplete: drop it rather than send it
                        request.Abort();
                        return Finish("Upload");
                    }
                    body.Write(tailBytes, 0, tailBytes.Length);
                }
            }
            string answer;
            using (WebResponse response = request.GetResponse())
            using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                answer = reader.ReadToEnd().Trim();
            // Anything not starting with SUCCESS counts as failure. "FAILURE( disk full | quota )"
            // loses its first eight characters and the closing parenthesis, then splits on '|' and
            // adds "disk full" and "quota". Any other answer is split as it stands, so an empty
            // answer adds one empty message and the upload returns false.
            if (!answer.StartsWith("SUCCESS"))
                foreach (string error in (answer.StartsWith("FAILURE(") ? answer.Substring(8).TrimEnd(')') : answer).Split('|'))
                    Errors.Add(error.Trim());
            return Finish("Upload");
        }

        private void Reset()
        {
            PercentComplete = 0;
            // This creates a new list rather than clearing the old one, so a list handed out after
            // an earlier transfer keeps its messages.
            Errors = new List<string>();
            m_bCancel = false;
        }

        /// <summary>Copies in 10K blocks, raising Progress before each; false when cancelled.</summary>
        private bool Copy(Stream input, Stream output, long length)
        {
            byte[] buffer = new byte[10240];
            long total = 0;
            int count;
            while ((count = input.Read(buffer, 0, buffer.Length)) > 0)
            {
                // Progress fires before the write, so a handler that calls CancelTransfer keeps
                // the block just read from being written.
                if (Progress != null)
                    Progress();
                if (m_bCancel)
                    return false;
                output.Write(buffer, 0, count);
                total += count;
                if (length > 0)
                    PercentComplete = (int)(total * 100 / length);
            }
            return true;
        }

        private bool Finish(string operation)
        {
            // A cancel flagged at any point before this line makes the result false.
            if (m_bCancel)
                Errors.Add("Transfer cancelled at user request.");
            foreach (string error in Errors)
                Logger.LogError("KWSFileTransfer.{0} - [{1}]", operation, error);
            Logger.LogInfo("KWSFileTransfer.{0} end. Result: {1}", operation, Errors.Count == 0);
            // True only when no message was collected.
            return Errors.Count == 0;
        }
    }
}
