using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Net;
using KWSClasses.Logging;

namespace DALNELIO.FileTransfer
{
    /// <summary>
    /// This implementation transfers files over HTTP to and from the Fireflyweb server.
    /// 
    /// The business logic should always use IFileTransfer, so that it isn't hardcoded
    /// to depend on any one implementation.
    /// </summary>
    public class FFFileTransfer : IFileTransfer
    {
        string m_Domain;
        /// <summary>
        /// Keeps track of the transfer status of the downloading/uploading.
        /// This would be valuable if client needed it to be passed back so they can
        /// display progress messages to the user on other UI thread.
        /// </summary>
        public int PercentComplete { get; private set; }

        /// <summary>
        /// List of the errors that may have ocurred when attempting to download or upload
        /// a file.
        /// </summary>
        public List<string> Errors { get; private set; }

        private bool m_bCancel;
        public event ProgressEvent Progress;

        /// <summary>
        /// i_Domain is the URL prefix. Download appends remotePath to it directly, and Upload
        /// appends the upload path, so it should not end with a slash.
        /// </summary>
        public FFFileTransfer(string i_Domain)
        {
            m_Domain = i_Domain;
        }

        #region IFileTransfer Members

        /// <summary>
        /// Sets m_bCancel to true.  The Download and Upload loops check m_bCancel after
        /// every 10K block they transfer: Download breaks out of its loop, Upload abandons its request.
        /// </summary>
        public void CancelTransfer()
        {
            m_bCancel = true;
            Logger.LogWarning("FFFileTransfer.CancelTransfer");
        }

        public bool Download(string remotePath, string localFile)
        {
            Logger.LogInfo("FFFileTransfer.Download start. Domain: {0} RemotePath: {1} LocalFile: {2}", m_Domain, remotePath, localFile);

            // reset runs first, so Errors and PercentComplete only ever describe the current
            // transfer and a previous cancel does not carry over.
            reset();

            HttpWebRequest httpWebRequest = (HttpWebRequest)HttpWebRequest.Create(m_Domain + remotePath);
            httpWebRequest.Method = "GET";
            httpWebRequest.KeepAlive = true;
            // A timeout of -1 waits indefinitely. Large files can take longer than any fixed
            // limit, and CancelTransfer is the only way to stop a transfer early.
            httpWebRequest.Timeout = -1;
            httpWebRequest.Credentials = new NetworkCredential("<user>", "<password>");
            
            bool succeeded = false;
            long TotalBytesRead = 0;
            // GetResponse throws a WebException for most non-success status codes, so the else
            // branch below only sees success codes other than OK.
            using (var httpWebResponse = (HttpWebResponse)(httpWebRequest).GetResponse())
            {
                if (httpWebResponse.StatusCode == HttpStatusCode.OK)
                {
                    using (BinaryReader reader = new BinaryReader(httpWebResponse.GetResponseStream()))
                    {
                        using (Stream fs = File.Create(localFile))
                        {
                            int count = 0;
                            byte[] buffer = new byte[10240];
                            while (0 != (count = reader.Read(buffer, 0, buffer.Length)))
                            {
                                // raise a progress event
                                if (Progress != null)
                                    Progress();

                                // Progress is raised and cancel is checked after a block has been
                                // read but before it is written, so the block read on cancel is
                                // dropped and the local file stays partial.
                                if (m_bCancel)
                                    break;


                                fs.Write(buffer, 0, count);

                                // keep track of the number of bytes we have read as well.
                                TotalBytesRead += count;

                                // calculate the percentage complete (0.00 - 100.00)
                                PercentComplete = (int)Math.Floor((double)((TotalBytesRead * 100f) / httpWebResponse.ContentLength));
                            }
                        }
                    }
                    succeeded = true;
                }
                else
                {
                    //there was some problem with the http request
                    Errors.Add("There was problem with the http request for downloading.  HTTP response code info: " + httpWebResponse.StatusCode.ToString());

                    Logger.LogError("FFFileTransfer.Download - There was problem with the http request for downloading.  HTTP response code info: {0}", httpWebResponse.StatusCode.ToString());
                }
            
            }
            // Cancel overrides success here because the loop's break still falls through to
            // succeeded = true above.
            if (m_bCancel)
            {
                succeeded = false;
                Errors.Add("Transfer cancelled at user request.");
                Logger.LogWarning("FFFileTransfer.Download - Transfer cancelled at user request");
            }
            Logger.LogInfo("FFFileTransfer.Download end. Result: {0} TotalBytesRead: {1}", succeeded, TotalBytesRead);
            return succeeded;
        }

        /// <summary>
        /// Each transfer starts with PercentComplete 0, an empty Errors list and a cleared cancel
        /// flag.
        /// </summary>
        private void reset()
        {
            PercentComplete = 0;
            Errors = new List<string>();
            m_bCancel = false;
        }

        /// <summary>
        /// The upload returns true only when the server replies with status OK and the body starts
        /// with "SUCCESS". Otherwise the server's messages are added to Errors.
        /// </summary>
        public bool Upload(string userMemberId, string owningMemberId, string filename, string ulOwnerRelativePath, string localFilePath)
        {
            Logger.LogInfo("FFFileTransfer.Upload start. MbrId: {0} OwnerId: {1} UL Path: {2} Local Path: {3}", userMemberId, owningMemberId, ulOwnerRelativePath, localFilePath);
            
            reset();
            
            //post variables
            Dictionary<string, string> postVars = new Dictionary<string, string>();
            postVars.Add("userMemberId", userMemberId);
            postVars.Add("ownerMemberId", owningMemberId);
            postVars.Add("relativePath", ulOwnerRelativePath);

            HttpWebRequest httpWebRequest = (HttpWebRequest)HttpWebRequest.Create(m_Domain + "/fireflyweb/ul2/upload_file.do");
            // The tick count in hex gives a boundary that is very unlikely to appear in the file
            // content.
            string boundary = "----------------------------" + DateTime.Now.Ticks.ToString("x");
            byte[] boundarybytes = Encoding.UTF8.GetBytes("\r\n--" + boundary + "\r\n");
            httpWebRequest.ContentType = "multipart/form-data; boundary=" + boundary;
            httpWebRequest.Method = "POST";
            httpWebRequest.KeepAlive = true;
            httpWebRequest.Timeout = -1;
            httpWebRequest.Credentials = new NetworkCredential("<user>", "<password>");

            using (MemoryStream memStream = new MemoryStream())
            {
                //Write the post variables to the request
                string formdataTemplate = "Content-Disposition: form-data; name=\"{0}\";\r\n\r\n{1}";
                byte[] formitembytes = null;
                // Each field is written as a boundary, then its header and value. The boundary
                // written after the loop opens the file part.
                foreach (string key in postVars.Keys)
                {
                    memStream.Write(boundarybytes, 0, boundarybytes.Length);
                    formitembytes = Encoding.UTF8.GetBytes(string.Format(formdataTemplate, key, postVars[key]));
                    memStream.Write(formitembytes, 0, formitembytes.Length);
                }
                memStream.Write(boundarybytes, 0, boundarybytes.Length);

                //Custom headers for the form data content disposition and content type
                string format = "Content-Disposition: form-data; name=\"{0}\"; filename=\"{1}\"\r\nContent-Type: application/octet-stream\r\n\r\n";
                formitembytes = Encoding.UTF8.GetBytes(string.Format(format, "file", filename));
                memStream.Write(formitembytes, 0, formitembytes.Length);

                //End file upload
                 boundarybytes = Encoding.UTF8.GetBytes("\r\n--" + boundary + "--\r\n");
                  

                using (FileStream fileStream = new FileStream(localFilePath, FileMode.Open, FileAccess.Read))
                {
                    // The declared length must equal exactly what is written: form fields plus
                    // file header, the raw file bytes, then the closing boundary. Writing anything
                    // more or less into requestStream makes the request fail, so a cancelled upload
                    // abandons the request.
                    httpWebRequest.ContentLength = memStream.Length + fileStream.Length + boundarybytes.Length;

                    using (Stream requestStream = httpWebRequest.GetRequestStream())
                    {
                        memStream.WriteTo(requestStream);

                        int bytesRead = 0;
                        long TotalBytesRead = 0;

                        byte[] buffer = new byte[10240];
                        while (0 != (bytesRead = fileStream.Read(buffer, 0, buffer.Length)))
                        {
                            // raise a progress event
                            if (Progress != null)
                                Progress();

                            if (m_bCancel)
                            {
                                // The declared length can no longer be met, so the request is
                                // abandoned rather than completed.
                                httpWebRequest.Abort();
                                Errors.Add("Transfer cancelled at user request.");
                                Logger.LogWarning("FFFileTransfer.Upload - Transfer cancelled at user request");
                                Logger.LogInfo("FFFileTransfer.Upload end. Result: {0}", false);
                                return false;
                            }

                            requestStream.Write(buffer, 0, bytesRead);

                            // keep track of the number of bytes we have read as well.
                            TotalBytesRead += bytesRead;

                            // calculate the percentage complete (0.00 - 100.00)
                            PercentComplete = (int)Math.Floor((double)((TotalBytesRead * 100f) / fileStream.Length));
                        }
                        requestStream.Write(boundarybytes, 0, boundarybytes.Length);
                    }
                }
            }

                
            bool success = false;
            using (var httpWebResponse = (HttpWebResponse)httpWebRequest.GetResponse())
            {
                // Cancellation is checked before the status code, so an upload cut short reports
                // only the cancel message even if the server answered OK.
                if (m_bCancel)
                {
                    Errors.Add("Transfer cancelled at user request.");
                    Logger.LogWarning("FFFileTransfer.Upload - Transfer cancelled at user request");
                }
                
                else if (httpWebResponse.StatusCode == HttpStatusCode.OK)
                {
                    string responseStr = "FAILURE ( There was a problem reading the http response stream. )";

                    using (var reader = new StreamReader(httpWebResponse.GetResponseStream()))
                    {
                        responseStr = reader.ReadToEnd().Replace("\r", "").Replace("\n", "").Replace("\t", "");
                        //trim extra spaces when they are next to each other as well.

                        string pattern = @"(\s\s)+";
                        string replacement = " ";
                        System.Text.RegularExpressions.Regex rgx = new System.Text.RegularExpressions.Regex(pattern);
                        // After CR, LF and tabs are stripped, each run of paired whitespace
                        // collapses to one space, so the error messages split below come out
                        // single-spaced.
                        responseStr = rgx.Replace(responseStr, replacement);     

                    }


                    if (responseStr.StartsWith("SUCCESS"))
                    {
                        success = true;
                    }
                    else
                    {
                        //if there were problems, we should have error messages to deal with though.
                        //(SUCCESS or FAILURE( ErrorMsg 1 |...| ErrorMsg 2 ))
                        //Read the response
                        
                        string errorsSubStr = responseStr.Substring(9, responseStr.Length - 10);

                        string[] errorsArry = errorsSubStr.Split('|');
                        foreach (string error in errorsArry)
                        {
                            Errors.Add(error.Trim());
                            //write all of the error messages to the log
                            Logger.LogError("FFFileTransfer.Upload - [{0}]", error);
                        }
                    }
                }
                else
                {
                    //there was some problem with the Http Request
                    Errors.Add("There was problem with the http request for uploading.  HTTP response code info: " + httpWebResponse.StatusCode.ToString());

                    Logger.LogError("FFFileTransfer.Upload - There was problem with the http request for uploading.  HTTP response code info: {0}", httpWebResponse.StatusCode.ToString());
                }
            
            }
            Logger.LogInfo("FFFileTransfer.Upload end. Result: {0}", success);
            return success;
        }

        #endregion

    }
}
