using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Web;
using SelfHostComponent.Class;
using Xunit;

namespace SelfHostComponent.Tests
{
    /// <summary>
    /// InkService hosted the way MainWindow.StartService / InkServiceInitial host it (MainWindow
    /// itself is WPF and does not load here), on a free local port, without a pad DLL.
    /// </summary>
    public class InkServiceTests : IDisposable
    {
        private readonly ServiceHost host;
        private readonly string baseUrl;

        public InkServiceTests()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            host = new ServiceHost(typeof(InkService), new Uri("http://127.0.0.1:" + port + "/"));
            WebHttpBinding wb = new WebHttpBinding();
            wb.MaxReceivedMessageSize = Int32.MaxValue;
            ServiceEndpoint ep = host.AddServiceEndpoint(typeof(InkService), wb, "TelraRixSDK");
            WebHttpBehavior whb = new WebHttpBehavior();
            whb.DefaultBodyStyle = WebMessageBodyStyle.Bare;
            whb.DefaultOutgoingResponseFormat = WebMessageFormat.Json;
            whb.DefaultOutgoingRequestFormat = WebMessageFormat.Json;
            ep.Behaviors.Add(whb);
            ep.Behaviors.Add(new EnableCorsEndpointBehavior());
            host.Open();
            baseUrl = "http://127.0.0.1:" + port + "/TelraRixSDK/";
        }

        public void Dispose()
        {
            host.Close();
        }

        private HttpWebResponse Send(string method, string path)
        {
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(baseUrl + path);
            request.Method = method;
            request.Headers.Add("Origin", "http://example.org");
            try
            {
                return (HttpWebResponse)request.GetResponse();
            }
            catch (WebException e) when (e.Response != null)
            {
                return (HttpWebResponse)e.Response;
            }
        }

        private static string Body(HttpWebResponse response)
        {
            using (StreamReader reader = new StreamReader(response.GetResponseStream()))
            {
                return reader.ReadToEnd();
            }
        }

        [Fact]
        public void UnknownModelIdLeavesNoDevice()
        {
            // 4 names no model: no object is made, so nothing reaches the pad DLL.
            using (HttpWebResponse response = Send("GET", "InitialDevice?id=4&width=400&height=300"))
            {
                Assert.Equal(HttpStatusCode.OK, response.StatusCode);
                Assert.Equal("false", Body(response));
            }
            Assert.False(SignObjManager.bInitialSuccess);
            using (HttpWebResponse response = Send("GET", "IsValid"))
            {
                Assert.Equal("\"false\"", Body(response));
            }
        }

        [Fact]
        public void RepliesCarryCorsHeadersAndPreflightIsAnswered()
        {
            using (HttpWebResponse response = Send("GET", "IsValid"))
            {
                Assert.Equal(HttpStatusCode.OK, response.StatusCode);
                Assert.Equal("*", response.Headers["Access-Control-Allow-Origin"]);
            }

            // A page's preflight before POST /Decode: no operation takes OPTIONS.
            using (HttpWebResponse response = Send("OPTIONS", "Decode?type=6&path=a.txt"))
            {
                Assert.Equal(HttpStatusCode.OK, response.StatusCode);
                Assert.Equal("*", response.Headers["Access-Control-Allow-Origin"]);
                Assert.Contains("POST", response.Headers["Access-Control-Allow-Methods"]);
                Assert.Contains("Content-Type", response.Headers["Access-Control-Allow-Headers"]);
                Assert.Equal("", Body(response));
            }
        }
    }

    public class IniFileTests
    {
        [Fact]
        public void SettingsAreReadWrittenAndReplaced()
        {
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".ini");
            try
            {
                IniFile ini = new IniFile(path);
                // Before the first run's defaults there is no file: every key reads as "".
                Assert.Equal("", ini.Read("UILangID", "Settings"));

                ini.Write("AutoLaunch", "yes", "Settings");
                ini.Write("HTTP Port", "8089", "Settings");
                ini.Write("Other", "1", "More");
                ini.Write("AutoLaunch", "no", "Settings");

                IniFile again = new IniFile(path);
                Assert.Equal("no", again.Read("AutoLaunch", "Settings"));
                Assert.Equal("8089", again.Read("HTTP Port", "Settings"));
                Assert.Equal("1", again.Read("Other", "More"));
                Assert.Equal("", again.Read("Other", "Settings"));
                Assert.Equal("", again.Read("UILangID", "Settings"));
                Assert.Equal(new[] { "[Settings]", "AutoLaunch=no", "HTTP Port=8089", "[More]", "Other=1" }, File.ReadAllLines(path));
            }
            finally
            {
                File.Delete(path);
            }
        }
    }
}
