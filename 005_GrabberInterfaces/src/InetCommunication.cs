using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using BraviVia;

namespace GrabberInterfaces
{
    /// <summary>
    /// Fetches pages for the scriptlets. A request carries the running product's "User Agent" and
    /// "TimeOut Response" settings, the caller's cookies and POST data, and goes through the next
    /// proxy of InUseProxyList when a proxy is wanted.
    /// </summary>
    public class InetCommunication
    {
        /// <summary>
        /// Thrown when a request gets no answer at all: no connection, a connection lost while
        /// the request is sent, or no reply in time. An HTTP error is an answer, and its page is
        /// returned.
        /// </summary>
        public class NoResponseException : Exception
        {
            public NoResponseException(string message, Exception innerException) : base(message, innerException)
            {
            }
        }

        /// <summary>
        /// The proxies (IWebProxy) in use, which the host fills; requests take them in turn.
        /// </summary>
        public static readonly ArrayList InUseProxyList = ArrayList.Synchronized(new ArrayList());
        private static int nextProxy;

        /// <summary>
        /// The address of the page last fetched on this thread, against which RemoveFrames
        /// resolves the sources of its frames.
        /// </summary>
        [ThreadStatic]
        private static Uri lastPage;

        private static readonly Regex frameTag = new Regex("<i?frame\\s[^>]*?src\\s*=\\s*[\"']?([^\"'\\s>]+)[^>]*>", RegexOptions.IgnoreCase | RegexOptions.Compiled);

        /// <summary>
        /// Fetches the page: a POST when postData is set, else a GET. Cookies the server sets, on
        /// the way through redirects too, are added to cookies; a null encoding is taken from the
        /// answer and handed back.
        /// </summary>
        public string getHTML(Uri url, ref CookieCollection cookies, string referer, ref byte[] postData, ref Encoding encoding, bool useProxy)
        {
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
            request.UserAgent = AppSettings.getSetting("User Agent");
            string timeout = AppSettings.getSetting("TimeOut Response");
            if (timeout != null)
                request.Timeout = request.ReadWriteTimeout = int.Parse(timeout);
            if (referer != null && referer != string.Empty)
                request.Referer = referer;
            request.Proxy = null;
            if (useProxy && InUseProxyList.Count > 0)
            {
                lock (InUseProxyList.SyncRoot)
                {
                    request.Proxy = (IWebProxy)InUseProxyList[nextProxy++ % InUseProxyList.Count];
                }
            }
            if (cookies == null)
                cookies = new CookieCollection();
            request.CookieContainer = new CookieContainer();
            request.CookieContainer.Add(url, cookies);

            HttpWebResponse response;
            try
            {
                if (postData != null)
                {
                    request.Method = "POST";
                    request.ContentType = "application/x-www-form-urlencoded";
                    request.ContentLength = postData.Length;
                    using (Stream body = request.GetRequestStream())
                    {
                        body.Write(postData, 0, postData.Length);
                    }
                }
                response = (HttpWebResponse)request.GetResponse();
            }
            catch (WebException e)
            {
                if (e.Response == null)
                    throw new NoResponseException(url + ": " + e.Message, e);
                response = (HttpWebResponse)e.Response;
            }
            catch (IOException e)
            {
                throw new NoResponseException(url + ": " + e.Message, e);
            }
            using (response)
            {
                // The container also holds the cookies that redirects on the way set.
                cookies.Add(request.CookieContainer.GetCookies(url));
                cookies.Add(response.Cookies);
                lastPage = response.ResponseUri;
                if (encoding == null)
                {
                    try
                    {
                        encoding = Encoding.GetEncoding(response.CharacterSet);
                    }
                    catch (ArgumentException)
                    {
                        encoding = Encoding.Default;
                    }
                }
                using (StreamReader reader = new StreamReader(response.GetResponseStream(), encoding))
                {
                    return reader.ReadToEnd();
                }
            }
        }

        /// <summary>
        /// Puts the page of each FRAME and IFRAME in place of its tag, fetched with GET from the
        /// frame's source; a frame that gets no answer through a proxy is asked for once more
        /// directly, and one that gets no answer directly either keeps its tag.
        /// </summary>
        public string RemoveFrames(string html, ref CookieCollection cookies, string referer, ref byte[] postData, ref Encoding encoding, bool useProxy)
        {
            CookieCollection frameCookies = cookies;
            Encoding frameEncoding = encoding;
            Uri page = lastPage;
            string result = frameTag.Replace(html, delegate(Match frame)
            {
                byte[] noPostData = null;
                Uri source = new Uri(page, HttpUtility.HtmlDecode(frame.Groups[1].Value));
                try
                {
                    return getHTML(source, ref frameCookies, referer, ref noPostData, ref frameEncoding, useProxy);
                }
                catch (NoResponseException)
                {
                    if (!useProxy)
                        return frame.Value;
                }
                try
                {
                    return getHTML(source, ref frameCookies, referer, ref noPostData, ref frameEncoding, false);
                }
                catch (NoResponseException)
                {
                    return frame.Value;
                }
            });
            cookies = frameCookies;
            encoding = frameEncoding;
            return result;
        }
    }
}
