/*
 * Tests the HTTP helpers against a real HttpListener on the loopback address. ServeOnce answers
 * exactly one request on a background task while the helper runs on the calling thread. It hands
 * the request and its body to the test and returns what the helper returned. The tests check that
 * a page's lines are joined without separators, and they check the method, query, cookie header
 * and multipart body of an upload.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Common.Utilities;
using Xunit;

public class HttpTests
{
    // Serves one request on 127.0.0.1 with the answer given, while call runs against the server's address.
    static string ServeOnce(string answer, Action<HttpListenerRequest, string> seen, Func<string, string> call)
    {
        // Binding to port 0 lets the OS choose a free port; the probe is stopped at once so that
        // HttpListener can take that port.
        TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        string prefix = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port + "/";
        probe.Stop();
        HttpListener listener = new HttpListener();
        listener.Prefixes.Add(prefix);
        listener.Start();
        try
        {
            // GetContext blocks until a request arrives, so the server runs on its own task while
            // call sends that request from this thread.
            Task server = Task.Run(() =>
            {
                HttpListenerContext context = listener.GetContext();
                // The body is read in full before seen runs, so tests get it as a string.
                string body = new StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd();
                seen(context.Request, body);
                byte[] bytes = Encoding.UTF8.GetBytes(answer);
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            });
            string result = call(prefix);
            // The server task is given at most 30 seconds; an exception thrown inside it, for
            // example by seen, comes out of Wait.
            Assert.True(server.Wait(TimeSpan.FromSeconds(30)));
            return result;
        }
        finally
        {
            // Closing the listener also makes a GetContext that is still blocked throw, which ends
            // the server task.
            listener.Close();
        }
    }

    [Fact]
    public void ReadJoinsThePagesLines()
    {
        // The page uses both \n and \r\n line ends, and read joins its lines with nothing in
        // between.
        string page = ServeOnce("<html>\n<body>hi</body>\r\n</html>\n", (request, body) => { }, url => HtmlPage.read(url + "page"));
        Assert.Equal("<html><body>hi</body></html>", page);
    }

    [Fact]
    public void UploadPostsTheFileAsMultipartWithQueryAndCookies()
    {
        string file = Path.Combine(Path.GetTempPath(), "upload-test.txt");
        File.WriteAllText(file, "file content");
        HttpListenerRequest received = null;
        string receivedBody = null;
        string answer = ServeOnce("stored", (request, body) => { received = request; receivedBody = body; }, url =>
        {
            CookieContainer cookies = new CookieContainer();
            cookies.Add(new Uri(url), new Cookie("session", "s1"));
            NameValueCollection query = new NameValueCollection { { "user", "ada" } };
            return StringUtil.UploadFileEx(file, url + "upload", null, null, query, cookies);
        });

        Assert.Equal("stored", answer);
        // Opening the file with FileShare.None succeeds only if the upload has released its handle
        // to it.
        new FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose();
        Assert.Equal("POST", received.HttpMethod);
        // Each query pair is appended with a trailing ampersand, giving "?user=ada&".
        Assert.Equal("/upload?user=ada&", received.Url.PathAndQuery);
        Assert.Equal("session=s1", received.Headers["Cookie"]);
        Assert.StartsWith("multipart/form-data; boundary=", received.ContentType);
        // The helper makes up its own boundary, so it is read back from the content type.
        string boundary = received.ContentType.Substring("multipart/form-data; boundary=".Length);
        // Only the start of the body is checked: the file part up to the next boundary line.
        Assert.StartsWith("--" + boundary + "\r\nContent-Disposition: form-data; name=\"file\"; filename=\"upload-test.txt\"\r\n"
            + "Content-Type: application/octet-stream\r\n\r\nfile content\r\n--" + boundary, receivedBody);
    }
}
