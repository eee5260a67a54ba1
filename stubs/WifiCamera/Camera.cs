// Stand-in for the Wi-Fi camera that part 002 drives (a device, not to be had here): a small web
// server on 127.0.0.1 that answers the JSON-RPC calls Form1 makes, serves the pictures it draws
// and streams live-view frames. Start: WifiCamera.exe PORT; its API address is http://127.0.0.1:PORT/camera.
using System;
using System.Collections.Concurrent;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace WifiCamera
{
    public class Camera
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _root;
        private readonly ConcurrentDictionary<string, byte[]> _pictures = new ConcurrentDictionary<string, byte[]>();
        private int _shots;
        private volatile bool _live;

        /// <summary>Zoom steps from 0 (wide) to 10, moved by actZoom.</summary>
        public int Zoom { get; private set; }

        /// <summary>Ending of the picture names that actTakePicture hands out.</summary>
        public string PictureEnding = ".JPG";

        /// <summary>Bytes of live view sent at a time, so that a frame may arrive in pieces.</summary>
        public int LiveViewPiece = int.MaxValue;

        /// <summary>Live-view frames sent whole; the stream then ends halfway through the next one.</summary>
        public int LiveViewFrames = int.MaxValue;

        public Camera(int port)
        {
            _root = "http://127.0.0.1:" + port + "/";
            _listener.Prefixes.Add(_root);
        }

        public static void Main(string[] args)
        {
            var camera = new Camera(int.Parse(args[0]));
            camera.Start();
            Console.WriteLine("Wi-Fi camera stand-in: " + camera._root + "camera");
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start()
        {
            _listener.Start();
            new Thread(() =>
            {
                while (_listener.IsListening)
                {
                    HttpListenerContext context;
                    try { context = _listener.GetContext(); }
                    catch (Exception) { return; }
                    ThreadPool.QueueUserWorkItem(_ => Answer(context));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            _live = false;
            _listener.Close();
        }

        private void Answer(HttpListenerContext context)
        {
            var response = context.Response;
            try
            {
                string path = context.Request.Url.AbsolutePath;
                byte[] picture;
                if (context.Request.HttpMethod == "POST")
                    Send(response, "application/json", Encoding.UTF8.GetBytes(Call(new StreamReader(context.Request.InputStream).ReadToEnd())));
                else if (path == "/liveview")
                    StreamLiveView(response.OutputStream);
                else if (_pictures.TryGetValue(path, out picture))
                    Send(response, "image/jpeg", picture);
                else
                    response.StatusCode = 404;
                response.Close();
            }
            catch (Exception)
            {
                response.Abort();
            }
        }

        private static void Send(HttpListenerResponse response, string contentType, byte[] body)
        {
            response.ContentType = contentType;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
        }

        private string Call(string json)
        {
            string method = Regex.Match(json, "\"method\"\\s*:\\s*\"(\\w+)\"").Groups[1].Value;
            switch (method)
            {
                case "actTakePicture":
                    int shot = Interlocked.Increment(ref _shots);
                    string path = "/postview/pict" + shot.ToString("0000") + PictureEnding;
                    _pictures[path] = Draw(1024, 768, "Photo " + shot);
                    return "{\"result\": [[\"" + _root.TrimEnd('/') + path + "\"]], \"id\": 1}";
                case "startLiveview":
                    _live = true;
                    return "{\"result\": [\"" + _root + "liveview\"], \"id\": 1}";
                case "stopLiveview":
                    _live = false;
                    return "{\"result\": [0], \"id\": 1}";
                case "actZoom":
                    Zoom = Math.Max(0, Math.Min(10, Zoom + (json.Contains("\"in\"") ? 1 : -1)));
                    return "{\"result\": [0], \"id\": 1}";
                case "getAvailablePostviewImageSize":
                    return "{\"result\": [\"2M\", [\"2M\", \"Original\"]], \"id\": 1}";
                default:
                    return "{\"error\": [12, \"No Such Method\"], \"id\": 1}";
            }
        }

        /// <summary>
        /// Sends a frame every 100 ms until stopLiveview: an 8-byte common header (byte 1 is 1, the
        /// live-view image type), a 128-byte payload header whose bytes 4 to 6 give the JPEG's size,
        /// then the JPEG. After LiveViewFrames frames it ends halfway through the next.
        /// </summary>
        private void StreamLiveView(Stream stream)
        {
            for (int frame = 1; _live; frame++)
            {
                byte[] jpeg = Draw(640, 480, "Live " + frame);
                var header = new byte[8 + 128];
                header[0] = 0xFF;
                header[1] = 1;
                header[2] = (byte)(frame >> 8);
                header[3] = (byte)frame;
                header[8] = 0x24; header[9] = 0x35; header[10] = 0x68; header[11] = 0x79;
                header[12] = (byte)(jpeg.Length >> 16);
                header[13] = (byte)(jpeg.Length >> 8);
                header[14] = (byte)jpeg.Length;
                var message = new MemoryStream();
                message.Write(header, 0, header.Length);
                message.Write(jpeg, 0, jpeg.Length);
                int length = frame > LiveViewFrames ? (int)message.Length / 2 : (int)message.Length;
                for (int sent = 0; sent < length; sent += LiveViewPiece)
                {
                    stream.Write(message.GetBuffer(), sent, Math.Min(LiveViewPiece, length - sent));
                    stream.Flush();
                    Thread.Sleep(1);
                }
                if (length < message.Length)
                    return;
                Thread.Sleep(100);
            }
        }

        /// <summary>A scene whose circle grows with the zoom, with a caption naming the shot or frame.</summary>
        private byte[] Draw(int width, int height, string caption)
        {
            using (var bitmap = new Bitmap(width, height))
            using (var graphics = Graphics.FromImage(bitmap))
            using (var font = new Font(FontFamily.GenericSansSerif, height / 16f))
            using (var jpeg = new MemoryStream())
            {
                graphics.Clear(Color.FromArgb(30, 90 + caption.GetHashCode() % 60, 150));
                float radius = height / 10f * (1 + Zoom / 2f);
                graphics.FillEllipse(Brushes.Orange, width / 2f - radius, height / 2f - radius, 2 * radius, 2 * radius);
                graphics.DrawString(caption + "   zoom " + Zoom, font, Brushes.White, 10, 10);
                bitmap.Save(jpeg, ImageFormat.Jpeg);
                return jpeg.ToArray();
            }
        }
    }
}
