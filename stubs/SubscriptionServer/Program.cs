// Stand-in for QuavaVio's subscription server, on this machine only (127.0.0.1, port 5810 or the
// first argument). It refuses every subscription: a validation request (POST .../subscription/...)
// gets a SERVERRESPONSE with STATUS ERROR, REQUEST 300 when the User ID or key is empty, else
// SUBSCRIPTION 201 (subscription not found). The update check (.../current_version.aspx) gets
// "No update"; anything else is 404. No key is ever accepted.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Security;
using System.Text;
using System.Web;

static class Program
{
    static void Main(string[] args)
    {
        int port = args.Length > 0 ? int.Parse(args[0]) : 5810;
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine("Subscription server stand-in on http://127.0.0.1:" + port + "/ (refuses every subscription)");
        while (true)
        {
            using (TcpClient client = listener.AcceptTcpClient())
            {
                try { Answer(client.GetStream()); }
                catch (IOException) { }
            }
        }
    }

    static void Answer(NetworkStream stream)
    {
        var reader = new StreamReader(stream, Encoding.ASCII);
        string[] requestLine = (reader.ReadLine() ?? "").Split(' ');
        int length = 0;
        for (string line = reader.ReadLine(); !string.IsNullOrEmpty(line); line = reader.ReadLine())
            if (line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase))
                length = int.Parse(line.Substring(15).Trim());
        var body = new char[length];
        for (int read = 0; read < length; )
        {
            int n = reader.Read(body, read, length - read);
            if (n == 0) break;
            read += n;
        }
        string path = requestLine.Length > 1 ? requestLine[1] : "";

        string status = "200 OK", type = "text/xml", content;
        if (requestLine[0] == "POST" && path.IndexOf("/subscription/", StringComparison.OrdinalIgnoreCase) >= 0)
        {
            var form = HttpUtility.ParseQueryString(new string(body));
            content = string.IsNullOrEmpty(form["USERID"]) || string.IsNullOrEmpty(form["SUBSCRIPTIONKEY"])
                ? Refusal("REQUEST", "300", "A User ID and Subscription Key are required.")
                : Refusal("SUBSCRIPTION", "201", "No subscription matches this key.");
        }
        else if (path.EndsWith("/current_version.aspx", StringComparison.OrdinalIgnoreCase))
        {
            type = "text/plain";
            content = "No update";
        }
        else
        {
            status = "404 Not Found";
            type = "text/plain";
            content = "Not served by the subscription server stand-in.";
        }

        byte[] bytes = Encoding.UTF8.GetBytes(content);
        byte[] head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + "\r\nContent-Type: " + type + "; charset=utf-8\r\nContent-Length: " + bytes.Length + "\r\nConnection: close\r\n\r\n");
        stream.Write(head, 0, head.Length);
        stream.Write(bytes, 0, bytes.Length);
    }

    static string Refusal(string errorType, string code, string message) =>
        "<SERVERRESPONSE><STATUS>ERROR</STATUS><RESPONSEDATA><ERRORTYPE>" + errorType + "</ERRORTYPE><ERRORCODE>" + code +
        "</ERRORCODE><ERRORMESSAGE>" + SecurityElement.Escape(message) + "</ERRORMESSAGE></RESPONSEDATA></SERVERRESPONSE>";
}
