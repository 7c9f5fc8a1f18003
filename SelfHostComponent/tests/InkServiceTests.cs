/*
 * Runs the ink-pad web service end to end over loopback HTTP, and checks IniFile reading and
 * writing. Each InkServiceTests instance opens its own ServiceHost on a port picked by the OS,
 * then calls operations through Send and Get, which add an Origin header, post bodies as
 * text/plain and unwrap JSON string replies. StartPad writes the pen script to a temp file and
 * points TELRARIX_PEN at it before InitialDevice. WaitForSamples then polls GetSize until the
 * replayed points arrive. Paths built by Documents are recorded so Dispose can delete them, along
 * with releasing any pad the static SignObjManager flag still marks as started.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Web;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using SelfHostComponent.Class;
using Xunit;

namespace SelfHostComponent.Tests
{
    /// <summary>
    /// InkService hosted the way MainWindow.StartService / InkServiceInitial host it (MainWindow
    /// itself is WPF and does not load here), on a free port of localhost. The pad is the SDK
    /// stand-in built as libTelraRixToolSDKProxyDll.so; TELRARIX_PEN names the pen it replays.
    /// </summary>
    public class InkServiceTests : IDisposable
    {
        /// <summary>
        /// One host per test, because xUnit builds a new class instance for each test; Dispose
        /// closes it.
        /// </summary>
        private readonly ServiceHost host;
        private readonly string baseUrl;
        /// <summary>
        /// GetTempFileName already creates the empty file here; every StartPad in a test overwrites
        /// it, and Dispose deletes it.
        /// </summary>
        private readonly string penFile = Path.GetTempFileName();
        /// <summary>
        /// Holds every path handed out by Documents, including repeats of one name; deleting a
        /// missing file does not throw.
        /// </summary>
        private readonly List<string> written = new List<string>();

        public InkServiceTests()
        {
            // Binding to port 0 lets the OS choose a free loopback port; the listener is stopped
            // at once so the ServiceHost can take that port.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            host = new ServiceHost(typeof(InkService), new Uri("http://localhost:" + port + "/"));
            WebHttpBinding wb = new WebHttpBinding();
            // Raised from the 65536-byte default so a large encoded body posted to Decode is not
            // rejected.
            wb.MaxReceivedMessageSize = Int32.MaxValue;
            ServiceEndpoint ep = host.AddServiceEndpoint(typeof(InkService), wb, "TelraRixSDK");
            WebHttpBehavior whb = new WebHttpBehavior();
            // With Bare style and JSON output, a string result arrives as a quoted JSON literal,
            // which Get unwraps.
            whb.DefaultBodyStyle = WebMessageBodyStyle.Bare;
            whb.DefaultOutgoingResponseFormat = WebMessageFormat.Json;
            whb.DefaultOutgoingRequestFormat = WebMessageFormat.Json;
            ep.Behaviors.Add(whb);
            // Adds the Access-Control headers and answers OPTIONS preflights, as the last test
            // checks.
            ep.Behaviors.Add(new EnableCorsEndpointBehavior());
            host.Open();
            baseUrl = "http://localhost:" + port + "/TelraRixSDK/";
        }

        public void Dispose()
        {
            // The flag is static, so a pad left running would carry into the next test; Get also
            // asserts the call returns 200.
            if (SignObjManager.bInitialSuccess)
                Get("UninitialDevice");
            host.Close();
            // The variable is process-wide, so it is cleared rather than left pointing at a
            // deleted file.
            Environment.SetEnvironmentVariable("TELRARIX_PEN", null);
            File.Delete(penFile);
            foreach (string path in written)
                File.Delete(path);
        }

        private HttpWebResponse Send(string method, string path, string body = null)
        {
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(baseUrl + path);
            request.Method = method;
            // An Origin header makes each call look cross-origin, so CORS handling runs on every
            // request.
            request.Headers.Add("Origin", "http://example.org");
            if (body != null)
            {
                // Mono's host fails on application/json for the Stream body; a page may send text/plain.
                request.ContentType = "text/plain";
                byte[] bytes = Encoding.UTF8.GetBytes(body);
                using (Stream stream = request.GetRequestStream())
                    stream.Write(bytes, 0, bytes.Length);
            }
            // HttpWebRequest throws on error statuses; returning the attached response lets
            // callers assert on the status. A failure with no response still throws.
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

        /// <summary>The JSON reply of a call; a string result comes back as its text.</summary>
        private string Get(string path, string postBody = null)
        {
            using (HttpWebResponse response = Send(postBody == null ? "GET" : "POST", path, postBody))
            {
                Assert.Equal(HttpStatusCode.OK, response.StatusCode);
                string body = Body(response);
                // For example, the body "\"L398\"" becomes L398, while true, null or a JSON array
                // stays as raw text.
                return body.StartsWith("\"") ? JsonConvert.DeserializeObject<string>(body) : body;
            }
        }

        /// <summary>
        /// Starts pad id on a 400x300 canvas with a pen that draws these lines ("x y pressure",
        /// "" lifts the pen) about a second later.
        /// </summary>
        private void StartPad(int id, params string[] pen)
        {
            File.WriteAllLines(penFile, pen);
            // With no pen lines the variable is cleared, so the pad replays nothing.
            Environment.SetEnvironmentVariable("TELRARIX_PEN", pen.Length > 0 ? penFile : null);
            // The 400x300 canvas is the full size the SVG assertions expect when no clip is set.
            Assert.Equal("true", Get("InitialDevice?id=" + id + "&width=400&height=300"));
        }

        private void WaitForSamples(int count)
        {
            // Polls every 20 ms for up to 30 seconds. The closing assert gives a clear failure
            // message if the count never matches.
            DateTime end = DateTime.Now.AddSeconds(30);
            while (Get("GetSize") != count.ToString() && DateTime.Now < end)
                Thread.Sleep(20);
            Assert.Equal(count.ToString(), Get("GetSize"));
        }

        /// <summary>A file the pad writes under Documents: a relative name gets "Documents\" in front.</summary>
        private string Documents(string name)
        {
            // Joined with a backslash, not Path.Combine, because the result is compared as a
            // string with the path the service returns.
            string path = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + name;
            written.Add(path);
            return path;
        }

        /// <summary>
        /// Two strokes: two points, a lift, then one more point. Tests expect the point before the
        /// lift and the final point to be flagged as stroke ends.
        /// </summary>
        private static readonly string[] Signature = { "10 20 100", "30 40 200", "", "50 60 300" };

        [Fact]
        public void PadStartsAndStops()
        {
            StartPad(2);
            Assert.Equal("true", Get("IsValid"));
            Assert.Equal("L398", Get("GetDeviceInfo?type=6"));

            // Another model replaces the running one.
            StartPad(5);
            Assert.Equal("L500", Get("GetDeviceInfo?type=6"));
            Assert.Equal("true", Get("UninitialDevice"));
            Assert.Equal("false", Get("IsValid"));
        }

        [Fact]
        public void UnknownModelIdLeavesNoDevice()
        {
            StartPad(2);
            // 4 names no model: the running pad is released and no object is made.
            Assert.Equal("false", Get("InitialDevice?id=4&width=400&height=300"));
            // The static flag is checked directly, not just through the IsValid reply.
            Assert.False(SignObjManager.bInitialSuccess);
            Assert.Equal("false", Get("IsValid"));
        }

        [Fact]
        public void PenDataIsCountedListedAndEncoded()
        {
            StartPad(2, Signature);
            WaitForSamples(3);

            List<Ink> inks = JsonConvert.DeserializeObject<List<Ink>>(Get("GetPointer"));
            Assert.Equal(new[] { "10,20,100,False", "30,40,200,True", "50,60,300,True" },
                inks.Select(i => i.x + "," + i.y + "," + i.pressure + "," + i.bStrokeEnd));
            // Every sample gets a timestamp from the service.
            Assert.All(inks, i => Assert.False(string.IsNullOrEmpty(i.Time)));

            // GetInks hands the encoded ink on once, and again only when it changed.
            string encoded = Get("Encode?type=3");
            Assert.NotEmpty(encoded);
            // Single asserts that exactly one event is pending.
            TelraRixEvent ink = JsonConvert.DeserializeObject<List<TelraRixEvent>>(Get("GetInks")).Single();
            Assert.Equal(EventType.INK, ink.type);
            Assert.Equal(encoded, ink.base64Image);
            Assert.Equal(encoded.Length, ink.base64ImageLength);
            // A second call with nothing changed gives an empty list.
            Assert.Equal("[]", Get("GetInks"));

            Get("Clear");
            Assert.Equal("0", Get("GetSize"));
        }

        [Fact]
        public void DecodeGivesPointsOrAnImage()
        {
            StartPad(2, Signature);
            WaitForSamples(3);
            string encoded = Get("Encode?type=3");
            Get("Clear");

            // The encoded text is posted as the body with a trailing newline, and the three points
            // still come back without pressure.
            List<NoPressureInk> points = JsonConvert.DeserializeObject<List<NoPressureInk>>(Get("Decode?type=6&path=points.txt", encoded + "\n"));
            Assert.Equal(new[] { "10,20,False", "30,40,True", "50,60,True" }, points.Select(p => p.x + "," + p.y + "," + p.bStrokeEnd));

            string name = Guid.NewGuid() + ".bmp";
            // The reply is JSON null, left as raw text by Get; the written path is fetched
            // separately.
            Assert.Equal("null", Get("Decode?type=1&path=" + name, encoded));
            Assert.Equal(Documents(name), Get("GetDecodeFilePath"));
            // "BM" is the bitmap file signature.
            Assert.Equal("BM", Encoding.ASCII.GetString(File.ReadAllBytes(Documents(name)), 0, 2));
        }

        [Fact]
        public void SavedImageTakesPenSettingsAndClip()
        {
            StartPad(2, Signature);
            WaitForSamples(3);
            Get("SetPenColor?R=255&G=0&B=0");
            Get("SetPenWidth?Width=4");

            // Each save uses a fresh name so files never collide, and registers it for cleanup.
            Func<string> save = () =>
            {
                string name = Guid.NewGuid() + ".svg";
                Assert.Equal(Documents(name), Get("SaveDrawingImage?type=8&dpi=0&path=" + name));
                return File.ReadAllText(Documents(name));
            };
            string full = save();
            Assert.Contains("stroke=\"#ff0000\" stroke-width=\"4\"", full);
            Assert.Contains("width=\"400\" height=\"300\"", full);

            // Clipped: the strokes (41 x 41 pixels) with half the pen width and the margins around them.
            Get("SetClip?width=10&height=5");
            // The points span x 10..50 and y 20..60, which is 41 pixels inclusive. Half the
            // 4-pixel pen on each side adds 4, giving 45. Margins of 10 per side give 65 wide;
            // margins of 5 per side give 55 high.
            Assert.Contains("width=\"65\" height=\"55\"", save());
            Get("SetClip?width=-1&height=0");
            // The expected size is unchanged, so a negative width with zero height leaves the
            // earlier clip in force.
            Assert.Contains("width=\"65\" height=\"55\"", save());
            Get("SetClip?width=0&height=0");
            // Zero for both sizes returns to the full canvas.
            Assert.Contains("width=\"400\" height=\"300\"", save());
        }

        [Fact]
        public void DeviceInfoAndIds()
        {
            StartPad(2);
            // Info types 1 through 7 are queried in order and compared as strings.
            Assert.Equal(new[] { "true", "0,65535", "0,65535", "0,1023", "TelraRix (stand-in)", "L398", "1.0" },
                Enumerable.Range(1, 7).Select(type => Get("GetDeviceInfo?type=" + type)));
            Assert.Equal("PAD0000002", Get("PadID"));
            Assert.Equal("PEN0000002", Get("PenID"));
            Assert.Equal("V1.00.00", Get("VersionID"));

            // A pad that gives no ID (the LC700, unplugged) gets an empty one, not a failed call.
            StartPad(3);
            // Calls the native uninitialise directly, bypassing the service, so the service still
            // thinks the pad is started while it has no ID to give.
            SignObjLC700.PPLC700_UnInitialDevice(DEVICE_TYPE_ID.PPLC700_DEVICE);
            Assert.Equal("", Get("PadID"));
        }

        [Fact]
        public void PadDataIsSavedReadAndCleared()
        {
            StartPad(2);
            string input = Guid.NewGuid() + ".in", output = Guid.NewGuid() + ".out";
            // The bytes include 0 and 255, so the round trip covers the edge byte values.
            File.WriteAllBytes(Documents(input), new byte[] { 1, 2, 3, 0, 255 });

            Assert.Equal(Documents(input), Get("SaveDeviceData?path=" + input + "&index=1"));
            Assert.Equal(Documents(output), Get("ReadDeviceData?path=" + output + "&index=1"));
            Assert.Equal(new byte[] { 1, 2, 3, 0, 255 }, File.ReadAllBytes(Documents(output)));

            // Once cleared the slot has nothing to read: the pad's error code comes back instead of a path.
            Assert.Equal("0", Get("ClearDeviceData?index=1"));
            // After ClearDeviceData the read returns the pad's code, -1, instead of a path.
            Assert.Equal("-1", Get("ReadDeviceData?path=" + output + "&index=1"));
        }

        [Fact]
        public void VideoIsRecordedAndSaved()
        {
            StartPad(2, Signature);
            // Recording is switched on before the samples arrive, so the video captures them.
            Assert.Equal("true", Get("EnableSaveVideoData?show=1"));
            WaitForSamples(3);

            string name = Guid.NewGuid() + ".mp4";
            Assert.Equal(Documents(name), Get("SaveDrawingVideo?type=1&fpsindex=1&path=" + name));
            // In an MP4 file the box type "ftyp" sits at byte offset 4.
            Assert.Equal("ftyp", Encoding.ASCII.GetString(File.ReadAllBytes(Documents(name)), 4, 4));

            Assert.Equal("true", Get("EnableSaveVideoData?show=0"));
            // Once recording is off, saving returns the pad's code, -18, instead of a path.
            Assert.Equal("-18", Get("SaveDrawingVideo?type=1&fpsindex=1&path=" + name));
        }

        [Fact]
        public void RepliesCarryCorsHeadersAndPreflightIsAnswered()
        {
            // No pad is started; the CORS header is added even so.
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
                // The preflight reply carries only headers.
                Assert.Equal("", Body(response));
            }
        }
    }

    /// <summary>
    /// Checks IniFile against a throwaway path in the temp folder.
    /// </summary>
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
                // Writing an existing key replaces its line in place, as the file layout asserted
                // below shows.
                ini.Write("AutoLaunch", "no", "Settings");

                // A second instance reads from disk, proving the values were written out.
                IniFile again = new IniFile(path);
                Assert.Equal("no", again.Read("AutoLaunch", "Settings"));
                Assert.Equal("8089", again.Read("HTTP Port", "Settings"));
                Assert.Equal("1", again.Read("Other", "More"));
                Assert.Equal("", again.Read("Other", "Settings"));
                Assert.Equal("", again.Read("UILangID", "Settings"));
                // Sections keep the order they were first written, keys are written as key=value
                // with no spaces, and a key containing a space is kept as is.
                Assert.Equal(new[] { "[Settings]", "AutoLaunch=no", "HTTP Port=8089", "[More]", "Other=1" }, File.ReadAllLines(path));
            }
            finally
            {
                // Runs even when an assert fails, so no temp file is left behind.
                File.Delete(path);
            }
        }
    }
}
