/*
 * Sends a file and optional form fields to a URL as one multipart/form-data POST built by hand
 * over HttpWebRequest. The path overload opens the file and hands the stream to the stream
 * overload, which writes the text part headers, copies the stream in chunks and ends with the
 * boundary trailer. It then returns the server's response, which the caller must dispose; request
 * errors are not caught here.
 */
using System;
using System.IO;
using System.Net;
using System.Globalization;
using System.Text;
using System.Collections.Specialized;

namespace LogOM.Common
{
    /// <summary>
    /// Utility for posting files.
    /// </summary>
    public static class Upload
    {
        /// <summary>
        /// Post a file to given uri.
        /// </summary>
        public static WebResponse PostFile(Uri requestUri, NameValueCollection postData, Stream fileData,
            string fileName, string fileContentType, string fileFieldName, CookieContainer cookies, NameValueCollection headers)
        {
            // create request
            var request = (HttpWebRequest)WebRequest.Create(requestUri);

            // fileContentType is always jpg
            fileContentType = "image/jpeg";

            // default name of image
            fileFieldName = string.IsNullOrEmpty(fileFieldName) ? "LogOM" : fileFieldName;
            
            // add additional headers
            if (headers != null)
            {
                // Each value of a multi-valued header is added separately; keys whose value list
                // is null are skipped.
                foreach (var h in headers.AllKeys)
                {
                    var hv = headers.GetValues(h);
                    if (hv != null)
                        foreach (var v in hv)
                            request.Headers.Add(h, v);
                }
            }

            // method and add cookies
            request.Method = "POST";
            if (cookies != null)
                request.CookieContainer = cookies;

            // boundary
            var boundary = "--------------------" + DateTime.Now.Ticks.ToString("x", CultureInfo.InvariantCulture);
            // The boundary is 20 dashes plus the current tick count in hex, so it changes from
            // call to call; it must not occur in the field values or the file bytes.
            request.ContentType = "multipart/form-data; boundary=" + boundary;

            // build up form data
            var formDataBuilder = new StringBuilder();
            if (postData != null)
                foreach (var k in postData.AllKeys)
                {
                    var values = postData.GetValues(k);
                    if (values != null)
                        foreach (var v in values)
                        {
                            formDataBuilder.AppendFormat("--{0}\r\n", boundary);
                            // Each value of a key becomes its own part with the same name, so key
                            // tag with values a and b yields two parts named tag.
                            formDataBuilder.AppendFormat("Content-Disposition: form-data; name=\"{0}\";\r\n\r\n{1}\r\n", k,v);
                        }
                }

            // add file data
            if (fileData != null)
            {
                formDataBuilder.AppendFormat("--{0}\r\n", boundary);
                // The filename sent is the base name wrapped as avatar_{name}.jpg, so
                // C:\pics\me.png is sent as avatar_me.png.jpg, and an empty fileName sends an
                // empty filename. The part's Content-Type is always image/jpeg because the
                // argument was overwritten above.
                formDataBuilder.AppendFormat("Content-Disposition: form-data; name=\"{0}\"; filename=\"{1}\";\r\nContent-Type: {2}\r\n\r\n",
                    fileFieldName, string.IsNullOrEmpty(fileName) ? string.Empty : string.Format(CultureInfo.InvariantCulture, "avatar_{0}.jpg", Path.GetFileName(fileName)), fileContentType);
            }

            // build whole request
            var postDataBytes = Encoding.UTF8.GetBytes(formDataBuilder.ToString());
            // The leading CRLF ends the last part's content before the closing boundary.
            var boundaryBytes = Encoding.ASCII.GetBytes("\r\n--" + boundary + "--\r\n");

            // set content length and write data
            var contentLength = postDataBytes.Length + (fileData != null ? fileData.Length : 0) + boundaryBytes.Length;
            // The length is fixed before anything is written, so fileData must report its Length
            // and every byte counted here must actually be written, or the request fails.
            request.ContentLength = contentLength;
            using (var requestStream = request.GetRequestStream())
            {
                // form data
                requestStream.Write(postDataBytes, 0, postDataBytes.Length);

                // upload file
                if (fileData != null)
                {
                    // The buffer is at most 4096 bytes and smaller for smaller files; for an empty
                    // stream it has length zero, Read returns 0 and nothing is copied.
                    var buffer = new byte[Math.Min(4096, (int)fileData.Length)];
                    int bytesRead;
                    while ((bytesRead = fileData.Read(buffer, 0, buffer.Length)) != 0)
                        requestStream.Write(buffer, 0, bytesRead);
                }

                // trailer
                requestStream.Write(boundaryBytes, 0, boundaryBytes.Length);

                // response
                return request.GetResponse();
            }
        }

        /// <summary>
        /// fileName is both the path opened here and the source of the avatar name; the file is
        /// opened read-only, shared for reading, and closed once the response has been returned.
        /// </summary>
        public static WebResponse PostFile(Uri requestUri, NameValueCollection postData,
            string fileName, string fileContentType, string fileFieldName, CookieContainer cookies, NameValueCollection headers)
        {
            // upload file from path
            using (var file = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                return PostFile(requestUri, postData, file, fileName, fileContentType, fileFieldName, cookies, headers);
        }

    }

}
