/*
 * Fetches a URL over HTTP, optionally posting form or XML data, and saves the body to a file or
 * returns it as a string. Each network step, from building the request to getting the response to
 * reading the body, runs through DoThread. The worker reports back only through fields and the
 * ThreadDone flag. Post data must be added before the first access to Request, Exists, Check or a
 * download, because DoGetRequest writes the body at the moment it builds the request.
 */
using System;
using Microsoft.VisualBasic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace AMPS4
{

    /// <summary>
    /// Runs each blocking network step on a background thread while pumping the Windows Forms
    /// message loop. The request and response are created lazily and reused until a download reads
    /// the response.
    /// </summary>
    public class MyWebClient
    {
        private string mURL;
        private string mFile;
        private HttpWebRequest mRequest;
        private HttpWebResponse mResponse;
        private System.Threading.Thread fThread;
        private string mData;
        /// <summary>
        /// Set by the worker steps on failure and returned by Check; it keeps the last message
        /// until another failure replaces it.
        /// </summary>
        public string LastError;
        /// <summary>
        /// Null until SetPost, SetPostXML or SetPostXmlRaw is called; its first character decides
        /// whether the body is sent as XML or as a form.
        /// </summary>
        private string mPost;

        /// <summary>
        /// Throws instead of recording anything, so every Log call ends the current method with an
        /// exception carrying the message.
        /// </summary>
        public void Log(string message)
        {
            throw new Exception(message);
        }

        public void Log(string message, Exception e)
        {
            Log(message + "\r\n" + e.Message);
        }

        /// <summary>
        /// Reading Response performs the request if it has not been made yet, so this call can
        /// block on the network.
        /// </summary>
        public bool Exists()
        {
            if (Response is null)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// True when no worker step is running. DoThread clears it, and each step's finally block
        /// sets it again, which ends the wait loop even when the step fails.
        /// </summary>
        private bool ThreadDone = true;
        /// <summary>
        /// Holds the result of the last DoDownload run; it starts true and is set again on each
        /// run.
        /// </summary>
        private bool DownloadOK = true;
        /// <summary>
        /// Both timeouts are copied into the request when it is built, so changes take effect only
        /// for a request created afterwards.
        /// </summary>
        public int TimeoutMs = 15000;
        public int ReadWriteTimeoutMs = 30000;

        public MyWebClient(string url, string file)
        {
            mURL = url;
            mFile = file;
        }

        public MyWebClient(string url)
        {
            mURL = url;
            mFile = null;
        }

        public HttpWebRequest Request
        {
            get
            {
                if (mRequest is null)
                {
                    // Log throws here, so the two lines after it are not reached; a client built
                    // with a null URL fails with an exception on first use.
                    if (mURL is null)
                    {
                        Log("Request attempted without url ");
                        mRequest = null;
                        return null;
                    }
                    var ts = new System.Threading.ThreadStart(DoGetRequest);
                    DoThread(ref ts);
                }
                return mRequest;
            }
        }


        private void DoGetRequest()
        {
            try
            {
                mRequest = (HttpWebRequest)WebRequest.Create(mURL);
                mRequest.Timeout = TimeoutMs;
                mRequest.ReadWriteTimeout = ReadWriteTimeoutMs;
                if (mPost is object)
                {
                    mRequest.Method = "POST";

                    // A body starting with "<" is treated as XML: it is wrapped in a Request
                    // element and sent as UTF-8 with no content type set. Any other body is sent
                    // form-encoded in code page 1252.
                    bool xml = mPost.StartsWith("<");
                    string body = mPost;
                    if (xml)
                    {
                        body = "<Request>" + body + "</Request>";
                    }
                    else
                    {
                        mRequest.ContentType = "application/x-www-form-urlencoded";
                    }

                    Encoding enc = xml ? Encoding.UTF8 : Encoding.GetEncoding(1252);
                    var arr_data = enc.GetBytes(body);
                    mRequest.ContentLength = arr_data.Length;

                    using (Stream dataStream = mRequest.GetRequestStream())
                        dataStream.Write(arr_data, 0, arr_data.Length);
                }
            }
            catch (Exception ex)
            {
                // A failed build leaves mRequest null, so Request returns null, and Response and
                // the download methods treat that as a bad request.
                mRequest = null;
                LastError = "Error getting request " + mURL + "\r\n" + ex.Message;
            }
            finally
            {
                ThreadDone = true;
            }
        }


        /// <summary>
        /// Returns null when a response was obtained and the stored error text otherwise, so
        /// calling it also sends the request.
        /// </summary>
        public string Check()
        {
            if (Response is null)
                return LastError;
            return null;
        }

        private HttpWebResponse Response
        {
            get
            {
                // The request is built first; when that fails, the response is cleared and no
                // response step runs.
                if (Request is null)
                {
                    mResponse = null;
                    return null;
                }
                if (mResponse is null)
                {
                    var ts = new System.Threading.ThreadStart(DoGetResponse);
                    DoThread(ref ts);
                }
                return mResponse;
            }
        }


        private void DoGetResponse()
        {
            try
            {
                mResponse = (HttpWebResponse)mRequest.GetResponse();
            }
            catch (Exception ex)
            {
                mResponse = null;
                LastError = "Error getting response " + mURL + "\r\n" + ex.Message;
            }
            finally
            {
                ThreadDone = true;
            }
        }

        public DateTime LastModified
        {
            get
            {
                if (Response is null)
                    Log("Bad Request for " + mURL);
                // Once Response is set, this second read returns the held response without another
                // round trip.
                return Response.LastModified;
            }
        }


        /// <summary>
        /// Waits on the calling thread in 150 ms sleeps, running DoEvents between them so queued
        /// window messages are processed. Because DoEvents can run other UI handlers, a second step
        /// started on this client during the wait finds ThreadDone false and throws.
        /// </summary>
        private void DoThread(ref ThreadStart method)
        {

            if (!ThreadDone)
                throw new Exception("Strange multithreading issue");
            ThreadDone = false;
            fThread = new Thread(method);
            fThread.IsBackground = true;
            fThread.Start();
            Application.DoEvents();
            while (!ThreadDone)
            {
                Thread.Sleep(150);
                Application.DoEvents();
            }
        }

        public bool Download(string _file)
        {
            mFile = _file;
            return Download();
        }

        /// <summary>
        /// Needs both a destination file and a response. Both checks call Log, which throws, so
        /// these failures reach the caller as exceptions rather than as false.
        /// </summary>
        public bool Download()
        {
            if (mFile is null)
            {
                Log("Download attempted without destination file " + mURL);
                return false;
            }
            if (Response is null)
            {
                Log("Bad Request for " + mURL);
                return false;
            }

            var ts = new System.Threading.ThreadStart(DoDownload);
            DoThread(ref ts);

            if (DownloadOK)
            {
                var fi = new FileInfo(mFile);
                // The saved file takes the server's Last-Modified time, so its timestamp reflects
                // the remote copy rather than the moment of download.
                fi.LastWriteTime = Response.LastModified;
            }

            CloseResponse();
            return DownloadOK;
        }

        /// <summary>
        /// The body is decoded as UTF-8 whatever the response headers say. When reading fails, Log
        /// throws with LastError, or with a generic message if no error text was set.
        /// </summary>
        public string DownloadString()
        {
            if (Response is null)
            {
                Log("Bad Request for " + mURL);
                return null;
            }

            var ts = new System.Threading.ThreadStart(DoDownloadToString);
            DoThread(ref ts);
            CloseResponse();

            if (mData is null)
                Log(LastError ?? ("Error downloading " + mURL));
            return mData;
        }

        private void DoDownload()
        {
            try
            {
                // The response stream is copied into the stream that SafeWriteFile supplies for
                // mFile.
                FileHelpers.SafeWriteFile(mFile, (Action<Stream>)(sout =>
                {
                    using (var sin = mResponse.GetResponseStream())
                    {
                        sin.CopyTo(sout);
                    }
                }), false);
                DownloadOK = true;
            }
            catch (Exception ex)
            {
                DownloadOK = false;
                LastError = "Error downloading " + mURL + "\r\n" + ex.Message;
                AppState.Log(LastError, AppState.LogLevels.Severe);
            }
            finally
            {
                ThreadDone = true;
            }
        }

        private void DoDownloadToString()
        {
            try
            {
                using (var sin = mResponse.GetResponseStream())
                using (var sr = new StreamReader(sin, System.Text.Encoding.UTF8))
                    mData = sr.ReadToEnd();
            }
            catch (Exception ex)
            {
                mData = null;
                LastError = "Error downloading " + mURL + "\r\n" + ex.Message;
            }
            finally
            {
                ThreadDone = true;
            }
        }

        private void CloseResponse()
        {
            try
            {
                // Errors while closing are ignored because the response is dropped right after
                // either way.
                mResponse?.Close();
            }
            catch (Exception)
            {
                // ignore
            }
            // The next download asks again rather than reading the consumed response.
            mResponse = null;
            mRequest = null;
        }

        /// <summary>
        /// Pairs are joined with "&amp;" in call order, so SetPost("a","1") followed by
        /// SetPost("b","2") gives "a=1&amp;b=2". Name and value are added exactly as given, with no
        /// URL encoding.
        /// </summary>
        public void SetPost(string Name, string Value)
        {
            if (mPost is null)
            {
                mPost = "";
            }
            else
            {
                mPost += "&";
            }
            mPost += Name + "=" + Value;
        }

        /// <summary>
        /// The value is XML-escaped and a null value becomes an empty element:
        /// SetPostXML("Id","a&lt;b") adds "&lt;Id&gt;a&amp;lt;b&lt;/Id&gt;". Called before any
        /// SetPost, it makes the body start with "&lt;", so the body is sent as XML.
        /// </summary>
        public void SetPostXML(string Name, string Value)
        {
            if (mPost is null)
                mPost = "";
            mPost += "<" + Name + ">" + System.Security.SecurityElement.Escape(Value ?? "") + "</" + Name + ">";
        }

        /// <summary>
        /// Unlike SetPostXML, the inner text is inserted unescaped, so it must already be
        /// well-formed XML.
        /// </summary>
        public void SetPostXmlRaw(string Name, string xml)
        {
            if (mPost is null)
                mPost = "";
            mPost += "<" + Name + ">" + xml + "</" + Name + ">";
        }
    }
}
