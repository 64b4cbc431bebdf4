/*
 * Holds the cookies, headers, post body and encoding of one HTTP request. The class is marked
 * serializable and can turn a URL plus its post body into a string key.
 */
using System;
using System.Text;
using System.Net;

namespace GrabberInterfaces
{
    [Serializable]
    public class RequestParams
    {
        CookieCollection cookies;
        string headers;
        byte[] postdata;
        Encoding encoding;

        public CookieCollection Cookies
        {
            get
            {
                return cookies;
            }
            set 
            {
                cookies = value;
            }
        }
        public string Headers
        {
            get
            {
                return headers;
            }
            set
            {
                headers = value;
            }
        }
        public byte[] Postdata
        {
            get
            {
                return postdata;
            }
            set
            {
                postdata = value;
            }
        }
        public Encoding Encoding
        {
            get
            {
                return encoding;
            }
            set
            {
                encoding = value;
            }
        }

        public RequestParams Clone()
        {
            RequestParams copy = new RequestParams();

            // Headers, post bytes and encoding are copied, but the cookie collection is shared by
            // reference, so cookies added to it later show up in both.
            copy.Cookies = this.cookies;
            if (this.headers != null)
            {
                copy.Headers = (string)this.headers.Clone();
            }
            if (this.postdata != null)
            {
                copy.Postdata = (byte[])this.postdata.Clone();
            }
            if (this.encoding != null)
            {
                copy.Encoding = (Encoding)this.encoding.Clone();
            }

            return copy;
        }

        /// <summary>
        /// The same URL and post bytes always give the same key. A null body gives the URL text
        /// alone, and a post of bytes 1, 2, 3 appends "AQID". An empty, non-null body gives the
        /// same key as no body.
        /// </summary>
        public string GetHashCodeString(Uri url)
        {
            if (this.postdata == null)
            {
                return url.ToString();
            }
            else
            {
                return url + Convert.ToBase64String(postdata);
            }
        }
    }
}
