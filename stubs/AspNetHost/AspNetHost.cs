// Stand-in for Mono's xsp4 web server, whose Debian build does not start under Mono 6.8 (it needs
// TLS types that Mono.Security no longer holds). It serves one ASP.NET application folder on
// 127.0.0.1 through System.Web's own hosting:  AspNetHost.exe APP-FOLDER PORT
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Web;
using System.Web.Hosting;

public class AspNetHost : MarshalByRefObject
{
    static void Main(string[] args)
    {
        string root = Path.GetFullPath(args[0]);
        // ASP.NET creates the host in the application's own domain, which loads it from bin.
        string self = typeof(AspNetHost).Assembly.Location;
        Directory.CreateDirectory(Path.Combine(root, "bin"));
        File.Copy(self, Path.Combine(root, "bin", Path.GetFileName(self)), true);
        var host = (AspNetHost)ApplicationHost.CreateApplicationHost(typeof(AspNetHost), "/", root);

        var listener = new HttpListener();
        listener.Prefixes.Add("http://127.0.0.1:" + args[1] + "/");
        listener.Start();
        Console.WriteLine("Serving " + root + " on http://127.0.0.1:" + args[1] + "/");
        while (true)
        {
            HttpListenerContext context = listener.GetContext();
            var body = new MemoryStream();
            context.Request.InputStream.CopyTo(body);
            // Only the verb, path, query, content type and posted body reach the application.
            // Other request headers, such as cookies, are dropped here, unlike xsp4, which hands
            // the application every header the client sent.
            Reply reply = host.Process(context.Request.HttpMethod, context.Request.Url.AbsolutePath.TrimStart('/'),
                context.Request.Url.Query.TrimStart('?'), context.Request.ContentType, body.ToArray());
            context.Response.StatusCode = reply.Status;
            context.Response.ContentType = reply.ContentType;
            context.Response.OutputStream.Write(reply.Body, 0, reply.Body.Length);
            context.Response.Close();
        }
    }

    public Reply Process(string verb, string page, string query, string contentType, byte[] body)
    {
        var output = new StringWriter();
        var request = new Request(verb, page, query, contentType, body, output);
        HttpRuntime.ProcessRequest(request);
        request.Done.WaitOne(TimeSpan.FromSeconds(30));
        return new Reply { Status = request.Status, ContentType = request.ContentType, Body = Encoding.UTF8.GetBytes(output.ToString()) };
    }

    public override object InitializeLifetimeService()
    {
        return null;
    }
}

[Serializable]
public class Reply
{
    public int Status;
    public string ContentType;
    public byte[] Body;
}

// A request with its verb, content type and posted body, which SimpleWorkerRequest leaves out.
class Request : SimpleWorkerRequest
{
    readonly string verb, contentType;
    readonly byte[] body;
    public readonly System.Threading.ManualResetEvent Done = new System.Threading.ManualResetEvent(false);
    public int Status = 200;
    public string ContentType = "text/html";

    public Request(string verb, string page, string query, string contentType, byte[] body, TextWriter output)
        : base(page, query, output)
    {
        this.verb = verb;
        this.contentType = contentType;
        this.body = body;
    }

    public override string GetHttpVerbName() { return verb; }
    public override byte[] GetPreloadedEntityBody() { return body; }
    public override bool IsEntireEntityBodyIsPreloaded() { return true; }

    public override string GetKnownRequestHeader(int index)
    {
        if (index == HeaderContentType) return contentType;
        if (index == HeaderContentLength) return body.Length.ToString();
        return base.GetKnownRequestHeader(index);
    }

    public override void SendStatus(int statusCode, string statusDescription) { Status = statusCode; }

    /// <summary>
    /// Only Content-Type is kept, so other response headers such as Location or Set-Cookie never
    /// reach the client, unlike xsp4, which sends them all.
    /// </summary>
    public override void SendKnownResponseHeader(int index, string value)
    {
        if (index == HeaderContentType) ContentType = value;
    }

    public override void EndOfRequest()
    {
        base.EndOfRequest();
        Done.Set();
    }
}
