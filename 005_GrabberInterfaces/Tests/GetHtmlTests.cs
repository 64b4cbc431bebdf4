/*
 * Tests fetch pages with Scriptlet.getHTML from an HttpListener on a free loopback port, which a
 * background thread serves. They check cookies, post data, forced and declared encodings, inlined
 * frames, redirects, and how the code falls back across dead or resetting proxies. The constructor
 * writes the response timeout setting before starting the server. Proxies go into
 * InetCommunication.InUseProxyList, a static list shared by every test, and Dispose clears it so
 * that later tests connect directly. AskedProxy counts how often the fetching code asks it for an
 * address, which shows how many attempts went through each proxy.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using BraviVia;
using Xunit;

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// Pages fetched through PluginBase.getHTML from a small HTTP server on 127.0.0.1.
    /// </summary>
    public class GetHtmlTests : IDisposable
    {
        /// <summary>
        /// One listener per test instance; closing it in Dispose also ends the Serve loop.
        /// </summary>
        private readonly HttpListener server = new HttpListener();
        private readonly string root;
        private readonly Scriptlet scriptlet = new Scriptlet();

        /// <summary>
        /// Binding to port 0 lets the OS pick a free port; once Stop runs nothing listens there, so
        /// a proxy given this port refuses connections.
        /// </summary>
        private static int FreePort()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        public GetHtmlTests()
        {
            // Written before any fetch; the test against a server that never answers ends only
            // when the fetch stops waiting.
            AppSettings.setSetting("TimeOut Response", "1000");
            root = "http://127.0.0.1:" + FreePort() + "/";
            server.Prefixes.Add(root);
            server.Start();
            // A background thread, so it cannot keep the test process alive.
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>
        /// A proxy on this machine, at the given port, that counts the requests sent through it.
        /// </summary>
        private class AskedProxy : IWebProxy
        {
            private readonly Uri address;
            /// <summary>
            /// A public field so Interlocked.Increment can take it by ref; GetProxy may be called
            /// from other threads.
            /// </summary>
            public int Asked;

            public AskedProxy(int port)
            {
                address = new Uri("http://127.0.0.1:" + port + "/");
            }

            public ICredentials Credentials { get; set; }

            /// <summary>
            /// Every destination is routed to the same address, and each call counts as one
            /// attempt.
            /// </summary>
            public Uri GetProxy(Uri destination)
            {
                Interlocked.Increment(ref Asked);
                return address;
            }

            public bool IsBypassed(Uri host)
            {
                // Returning false makes every request go through this proxy.
                return false;
            }
        }

        /// <summary>
        /// /login sets a cookie, /signin sets one and redirects to /menu, /echo answers with the request's method, cookie, body and query,
        /// /frames is a frameset of /echo and /menu, and /cafe is UTF-8 text.
        /// </summary>
        private void Serve()
        {
            while (server.IsListening)
            {
                HttpListenerContext context;
                // GetContext throws once Dispose closes the listener; returning then ends the
                // thread.
                try { context = server.GetContext(); }
                catch (Exception) { return; }
                string page;
                switch (context.Request.Url.AbsolutePath)
                {
                    case "/login":
                        context.Response.AppendCookie(new Cookie("session", "s42"));
                        page = "<p>welcome</p>";
                        break;
                    case "/signin":
                        context.Response.AppendCookie(new Cookie("session", "s43"));
                        // The cookie is set on the redirect response itself, and the redirect test
                        // checks that it is sent with later requests.
                        context.Response.Redirect(root + "menu");
                        page = "";
                        break;
                    case "/frames":
                        // One frame has a relative src with a query and the other a root-relative
                        // src, so both have to be resolved against the page's URL.
                        page = "<frameset><frame src=\"echo?frame=1\"><frame src=\"/menu\"></frameset>";
                        break;
                    case "/menu":
                        page = "<ul><li>Plumbers</li></ul>";
                        break;
                    case "/cafe":
                        page = "Caf\u00e9 Rouge";
                        break;
                    default:
                        // Any other path echoes the method, Cookie header, body and query,
                        // separated by single spaces; missing parts leave spaces next to each
                        // other, e.g. a GET with no body or query gives "GET session=s42  ".
                        string body = new StreamReader(context.Request.InputStream).ReadToEnd();
                        page = context.Request.HttpMethod + " " + context.Request.Headers["Cookie"] + " " + body + " " + context.Request.Url.Query;
                        break;
                }
                byte[] bytes = Encoding.UTF8.GetBytes(page);
                // The declared utf-8 charset is what the fetch decodes by when the request sets no
                // encoding.
                context.Response.ContentType = "text/html; charset=utf-8";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            scriptlet.Dispose();
            server.Close();
            // The proxy list is static, so proxies left in it would redirect the next test's
            // requests.
            InetCommunication.InUseProxyList.Clear();
        }

        [Fact]
        public void PagesAreFetchedWithCookiesPostDataAndFrames()
        {
            RequestParams param = new RequestParams();
            param.Cookies = new CookieCollection();
            Assert.Equal("<p>welcome</p>", scriptlet.getHTML(new Uri(root + "login"), param));
            // The cookie /login set was kept in param.Cookies and is sent with this request.
            Assert.Equal("GET session=s42  ", scriptlet.getHTML(new Uri(root + "echo"), param));
            // The page's charset is used unless the request sets an encoding.
            Assert.Equal("Caf\u00e9 Rouge", scriptlet.getHTML(new Uri(root + "cafe"), param));
            param.Encoding = Encoding.GetEncoding("ISO-8859-1");
            // Forcing ISO-8859-1 reads the two UTF-8 bytes of é as two separate characters, giving
            // "Ã©".
            Assert.Equal("Caf\u00c3\u00a9 Rouge", scriptlet.getHTML(new Uri(root + "cafe"), param));

            param.Postdata = Encoding.ASCII.GetBytes("name=Acme&city=Boston");
            // Setting Postdata turns the request into a POST with that body.
            Assert.Equal("POST session=s42 name=Acme&city=Boston ", scriptlet.getHTML(new Uri(root + "echo"), param));

            param.Postdata = null;
            // Each frame tag is replaced by the page it points to, inside the frameset tags; the
            // first frame's echo shows the query "?frame=1".
            Assert.Equal("<frameset>GET session=s42  ?frame=1<ul><li>Plumbers</li></ul></frameset>", scriptlet.getHTML(new Uri(root + "frames"), param));
        }

        [Fact]
        public void ACookieSetOnARedirectIsSentWithTheNextPage()
        {
            RequestParams param = new RequestParams();
            param.Cookies = new CookieCollection();
            // The redirect is followed, so the answer is /menu's page.
            Assert.Equal("<ul><li>Plumbers</li></ul>", scriptlet.getHTML(new Uri(root + "signin"), param));
            Assert.Equal("GET session=s43  ", scriptlet.getHTML(new Uri(root + "echo"), param));
        }

        [Fact]
        public void DeadProxiesAreTriedInTurnBeforeADirectRequest()
        {
            AskedProxy first = new AskedProxy(FreePort()), second = new AskedProxy(FreePort());
            InetCommunication.InUseProxyList.Add(first);
            InetCommunication.InUseProxyList.Add(second);
            // Both proxies sit on ports where nothing listens.
            Assert.Equal("<p>welcome</p>", scriptlet.getHTML(new Uri(root + "login"), new RequestParams()));
            // One try through each, one more through the next in turn, then the direct request.
            Assert.Equal(3, first.Asked + second.Asked);
            Assert.True(first.Asked > 0 && second.Asked > 0);
        }

        [Fact]
        public void AFrameThatADeadProxyDoesNotAnswerIsAskedForDirectly()
        {
            InetCommunication.InUseProxyList.Add(new AskedProxy(FreePort()));
            // The frameset and both frames come back with the dead proxy in the list; the echoed
            // frame shows no cookie because these RequestParams carry none.
            Assert.Equal("<frameset>GET   ?frame=1<ul><li>Plumbers</li></ul></frameset>", scriptlet.getHTML(new Uri(root + "frames"), new RequestParams()));
        }

        [Fact]
        public void AConnectionResetWhilePostingGoesOnToTheNextProxy()
        {
            // This proxy takes the request's head and one byte of its body, then resets.
            TcpListener resetting = new TcpListener(IPAddress.Loopback, 0);
            // This listener acts as the proxy that resets the connection.
            resetting.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        Socket connection = resetting.AcceptSocket();
                        byte[] one = new byte[1];
                        string head = "";
                        // Reads one byte at a time until the blank line that ends the headers, or
                        // until the peer stops sending.
                        while (!head.EndsWith("\r\n\r\n") && connection.Receive(one) == 1)
                            head += (char)one[0];
                        // Takes one byte of the body, so the reset arrives in the middle of the
                        // upload.
                        connection.Receive(one);
                        // A linger time of zero makes Close send a TCP reset instead of a normal
                        // close.
                        connection.LingerState = new LingerOption(true, 0);
                        connection.Close();
                    }
                }
                catch (SocketException)
                {
                }
            }) { IsBackground = true }.Start();
            // The second proxy is a dead port, so the request reaches the server only after both
            // proxies fail.
            AskedProxy reset = new AskedProxy(((IPEndPoint)resetting.LocalEndpoint).Port), dead = new AskedProxy(FreePort());
            InetCommunication.InUseProxyList.Add(reset);
            InetCommunication.InUseProxyList.Add(dead);
            RequestParams param = new RequestParams();
            // Large enough to be still on its way when the reset comes.
            param.Postdata = new byte[4000000];
            try
            {
                Assert.StartsWith("POST ", scriptlet.getHTML(new Uri(root + "echo"), param));
                Assert.True(reset.Asked > 0 && dead.Asked > 0);
            }
            finally
            {
                // Stop makes the pending AcceptSocket throw a SocketException, which ends the
                // proxy thread.
                resetting.Stop();
            }
        }

        [Fact]
        public void AServerThatDoesNotAnswerGivesAnEmptyPage()
        {
            // This listener accepts connections but never reads from them or answers.
            TcpListener silent = new TcpListener(IPAddress.Loopback, 0);
            silent.Start();
            try
            {
                Uri url = new Uri("http://127.0.0.1:" + ((IPEndPoint)silent.LocalEndpoint).Port + "/");
                // The scriptlet's fetch gives an empty string for a server that never answers.
                Assert.Equal("", scriptlet.getHTML(url, new RequestParams()));
                CookieCollection cookies = null;
                byte[] postData = null;
                Encoding encoding = null;
                // The same silent server makes InetCommunication's own getHTML throw
                // NoResponseException, which the scriptlet's fetch does not pass on.
                Assert.Throws<InetCommunication.NoResponseException>(() => new InetCommunication().getHTML(url, ref cookies, "", ref postData, ref encoding, false));
            }
            finally
            {
                silent.Stop();
            }
        }
    }
}
