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
    /// J11: pages fetched through PluginBase.getHTML from a small HTTP server on 127.0.0.1.
    /// </summary>
    public class GetHtmlTests : IDisposable
    {
        private readonly HttpListener server = new HttpListener();
        private readonly string root;
        private readonly Scriptlet scriptlet = new Scriptlet();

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
            AppSettings.setSetting("TimeOut Response", "1000");
            root = "http://127.0.0.1:" + FreePort() + "/";
            server.Prefixes.Add(root);
            server.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>
        /// /login sets a cookie, /echo answers with the request's method, cookie, body and query,
        /// /frames is a frameset of /echo and /menu, and /cafe is UTF-8 text.
        /// </summary>
        private void Serve()
        {
            while (server.IsListening)
            {
                HttpListenerContext context;
                try { context = server.GetContext(); }
                catch (Exception) { return; }
                string page;
                switch (context.Request.Url.AbsolutePath)
                {
                    case "/login":
                        context.Response.AppendCookie(new Cookie("session", "s42"));
                        page = "<p>welcome</p>";
                        break;
                    case "/frames":
                        page = "<frameset><frame src=\"echo?frame=1\"><frame src=\"/menu\"></frameset>";
                        break;
                    case "/menu":
                        page = "<ul><li>Plumbers</li></ul>";
                        break;
                    case "/cafe":
                        page = "Caf\u00e9 Rouge";
                        break;
                    default:
                        string body = new StreamReader(context.Request.InputStream).ReadToEnd();
                        page = context.Request.HttpMethod + " " + context.Request.Headers["Cookie"] + " " + body + " " + context.Request.Url.Query;
                        break;
                }
                byte[] bytes = Encoding.UTF8.GetBytes(page);
                context.Response.ContentType = "text/html; charset=utf-8";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            scriptlet.Dispose();
            server.Close();
            InetCommunication.InUseProxyList.Clear();
        }

        [Fact]
        public void PagesAreFetchedWithCookiesPostDataAndFrames()
        {
            RequestParams param = new RequestParams();
            param.Cookies = new CookieCollection();
            Assert.Equal("<p>welcome</p>", scriptlet.getHTML(new Uri(root + "login"), param));
            Assert.Equal("GET session=s42  ", scriptlet.getHTML(new Uri(root + "echo"), param));
            // The page's charset is used unless the request sets an encoding.
            Assert.Equal("Caf\u00e9 Rouge", scriptlet.getHTML(new Uri(root + "cafe"), param));
            param.Encoding = Encoding.GetEncoding("ISO-8859-1");
            Assert.Equal("Caf\u00c3\u00a9 Rouge", scriptlet.getHTML(new Uri(root + "cafe"), param));

            param.Postdata = Encoding.ASCII.GetBytes("name=Acme&city=Boston");
            Assert.Equal("POST session=s42 name=Acme&city=Boston ", scriptlet.getHTML(new Uri(root + "echo"), param));

            param.Postdata = null;
            Assert.Equal("<frameset>GET session=s42  ?frame=1<ul><li>Plumbers</li></ul></frameset>", scriptlet.getHTML(new Uri(root + "frames"), param));
        }

        [Fact]
        public void DeadProxiesAreTriedBeforeADirectRequest()
        {
            string deadProxy = "http://127.0.0.1:" + FreePort() + "/";
            InetCommunication.InUseProxyList.Add(new WebProxy(deadProxy));
            InetCommunication.InUseProxyList.Add(new WebProxy(deadProxy));
            Assert.Equal("<p>welcome</p>", scriptlet.getHTML(new Uri(root + "login"), new RequestParams()));
        }

        [Fact]
        public void AServerThatDoesNotAnswerGivesAnEmptyPage()
        {
            TcpListener silent = new TcpListener(IPAddress.Loopback, 0);
            silent.Start();
            try
            {
                Uri url = new Uri("http://127.0.0.1:" + ((IPEndPoint)silent.LocalEndpoint).Port + "/");
                Assert.Equal("", scriptlet.getHTML(url, new RequestParams()));
                CookieCollection cookies = null;
                byte[] postData = null;
                Encoding encoding = null;
                Assert.Throws<InetCommunication.NoResponseException>(() => new InetCommunication().getHTML(url, ref cookies, "", ref postData, ref encoding, false));
            }
            finally
            {
                silent.Stop();
            }
        }
    }
}
