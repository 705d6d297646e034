/*
 * Serves in-memory byte arrays over HTTP on a free loopback port so that downloads can be tested
 * without a network. The constructor starts listening and an accept thread, and each connection
 * then gets its own thread that reads requests in a loop and answers each one through Respond.
 * Respond honours one byte range, counts the ranged answers, and writes the body in 16 KB chunks
 * with an optional pause between them. Dispose raises the shared stopped flag and stops the
 * listener, which ends the accept loop and cuts short any body still being written.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace DownloadXPro.Tests
{
    /// <summary>
    /// A small HTTP/1.1 file server on 127.0.0.1 for the download tests: GET and HEAD of the
    /// files put into it, byte ranges ("Range: bytes=a-b" or "a-"), 404 for anything else.
    /// ChunkDelay slows each 16 KB chunk so that a download can be stopped half-way.
    /// </summary>
    public sealed class TestServer : IDisposable
    {
        /// <summary>
        /// Port 0 lets the OS pick a free port, which BaseUrl reads back after Start.
        /// </summary>
        private readonly TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        /// <summary>
        /// Concurrent because Add runs on the test thread while connection threads read the files.
        /// </summary>
        private readonly ConcurrentDictionary<string, byte[]> files = new ConcurrentDictionary<string, byte[]>();
        /// <summary>
        /// Volatile because Dispose writes it on the test thread while the accept and serving
        /// threads poll it.
        /// </summary>
        private volatile bool stopped;

        public int ChunkDelay { get; set; }
        /// <summary>Answers a range request with the whole file, as a server without ranges does.</summary>
        public bool IgnoreRanges { get; set; }
        /// <summary>
        /// A field, not a property, so that Interlocked.Increment can take it by ref from several
        /// serving threads; it counts 206 answers.
        /// </summary>
        public int RangeRequests;

        public TestServer()
        {
            listener.Start();
            // Background threads do not keep the test process alive after the tests end.
            new Thread(AcceptLoop) { IsBackground = true }.Start();
        }

        public string BaseUrl
        {
            get { return "http://127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + "/"; }
        }

        /// <summary>Serves data at /name and returns its URL.</summary>
        public string Add(string name, byte[] data)
        {
            // Adding a name again replaces its content.
            files[name] = data;
            return BaseUrl + name;
        }

        /// <summary>Deterministic content of the given length.</summary>
        public static byte[] Content(int length, int seed = 1)
        {
            byte[] data = new byte[length];
            // The same length and seed give the same bytes, so expected content can be rebuilt for
            // comparison.
            new Random(seed).NextBytes(data);
            return data;
        }

        private void AcceptLoop()
        {
            while (!stopped)
            {
                TcpClient client;
                // Once Dispose stops the listener, the blocked accept throws and the loop ends;
                // the stopped check alone could not wake it.
                try { client = listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            {
                try
                {
                    NetworkStream stream = client.GetStream();
                    StreamReader reader = new StreamReader(stream, Encoding.ASCII);
                    string requestLine;
                    // Several requests may come over one kept-alive connection; an empty line or
                    // the end of the stream closes it.
                    while ((requestLine = reader.ReadLine()) != null && requestLine.Length > 0)
                    {
                        string range = null;
                        string line;
                        // Headers run up to the blank line. For "Range: bytes=0-99", the value
                        // kept is "bytes=0-99"; IgnoreRanges is read per request.
                        while (!string.IsNullOrEmpty(line = reader.ReadLine()))
                        {
                            if (line.StartsWith("Range:", StringComparison.OrdinalIgnoreCase) && !IgnoreRanges)
                                range = line.Substring(6).Trim();
                        }
                        string[] parts = requestLine.Split(' ');
                        // "GET /a.bin HTTP/1.1" gives method "GET" and name "a.bin"; a query
                        // string stays part of the name.
                        Respond(stream, parts[0], parts[1].TrimStart('/'), range);
                    }
                }
                catch (Exception)
                {
                    // the client went away, as a stopped download does
                }
            }
        }

        private void Respond(NetworkStream stream, string method, string name, string range)
        {
            byte[] data;
            // An unknown name gets 404 with Content-Length 9, and HEAD gets only the headers.
            if (!files.TryGetValue(name, out data))
            {
                byte[] body = Encoding.ASCII.GetBytes("Not Found");
                Write(stream, "HTTP/1.1 404 Not Found\r\nContent-Length: " + body.Length + "\r\n\r\n");
                if (method != "HEAD")
                    stream.Write(body, 0, body.Length);
                return;
            }

            // By default the whole file is sent; an empty file gives to = -1, Content-Length 0 and
            // no body.
            long from = 0, to = data.Length - 1;
            string status = "200 OK", extra = "";
            if (range != null && range.StartsWith("bytes="))
            {
                // "bytes=100-" leaves to at the end; "bytes=100-199" on a 150-byte file clamps to
                // 149 and sends "bytes 100-149/150".
                string[] r = range.Substring(6).Split('-');
                from = long.Parse(r[0]);
                if (r[1].Length > 0) to = Math.Min(long.Parse(r[1]), data.Length - 1);
                status = "206 Partial Content";
                extra = "Content-Range: bytes " + from + "-" + to + "/" + data.Length + "\r\n";
                Interlocked.Increment(ref RangeRequests);
            }
            // Accept-Ranges is sent even under IgnoreRanges, so the client sees ranges offered but
            // gets 200 with the whole file.
            Write(stream, "HTTP/1.1 " + status + "\r\nAccept-Ranges: bytes\r\nContent-Length: " + (to - from + 1) + "\r\n"
                + "Last-Modified: Tue, 01 Dec 2026 10:00:00 GMT\r\n" + extra + "\r\n");
            if (method == "HEAD")
                return;
            // 40000 bytes go out as 16384, 16384 and 7232; stopped is checked between chunks, so
            // Dispose ends a slow body.
            for (long pos = from; pos <= to && !stopped; pos += 16384)
            {
                int count = (int)Math.Min(16384, to - pos + 1);
                stream.Write(data, (int)pos, count);
                // ChunkDelay is in milliseconds per chunk, so 100 ms over 40000 bytes takes about
                // 300 ms.
                if (ChunkDelay > 0) Thread.Sleep(ChunkDelay);
            }
        }

        private static void Write(NetworkStream stream, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }

        public void Dispose()
        {
            // Setting the flag halts bodies between chunks, and stopping the listener wakes the
            // accept thread.
            stopped = true;
            listener.Stop();
        }
    }
}
