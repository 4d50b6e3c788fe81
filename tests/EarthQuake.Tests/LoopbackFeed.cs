namespace EarthQuake.Tests
{
    using System.Net;
    using System.Net.Sockets;
    using System.Text;
    using System.Threading;

    using Xunit;

    /// <summary>
    /// Serves the earthquake feed on loopback: every web request goes through this server as its proxy,
    /// so the repository's feed URL is answered here and no test reaches outside this machine.
    /// </summary>
    public static class LoopbackFeed
    {
        private static int _status = 200;
        private static string _body = "{\"features\":[]}";

        static LoopbackFeed()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            var listener = new HttpListener();
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            new Thread(() =>
            {
                while (true)
                {
                    var context = listener.GetContext();
                    byte[] body = Encoding.UTF8.GetBytes(_body);
                    context.Response.StatusCode = _status;
                    context.Response.OutputStream.Write(body, 0, body.Length);
                    context.Response.Close();
                }
            }) { IsBackground = true }.Start();

            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + port);
        }

        /// <summary>Answers every request from now on with this status and body.</summary>
        public static void Serve(string body, int status = 200)
        {
            _body = body;
            _status = status;
        }
    }
}
