// Stand-in for the search engine that frmLinkAnalysis asks (it can't be reached from here).
// Usage: mono search.exe PORT. Listens on 127.0.0.1:PORT for the form's proxy-style requests
// (http_proxy points them here) and answers /search?q=link:ADDRESS&start=N from pages.txt:
// one page a line, "address|title|addresses it links to, separated by spaces".
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;

static class Program {
    static string[][] pages;

    static void Main(string[] args) {
        pages = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pages.txt"))
            .Where(line => line.Trim() != "").Select(line => line.Split('|')).ToArray();
        var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
        listener.Start();
        while (true) {
            using (var client = listener.AcceptTcpClient()) {
                try { Serve(client.GetStream()); } catch (Exception ex) { Console.Error.WriteLine(ex.Message); }
            }
        }
    }

    static void Serve(Stream stream) {
        var reader = new StreamReader(stream, Encoding.ASCII);
        var target = new Uri(new Uri("http://localhost/"), reader.ReadLine().Split(' ')[1]);
        while (reader.ReadLine() is string header && header != "") { }
        string status = "200 OK", body;
        if (target.AbsolutePath == "/search") body = Search(target.Query);
        else { status = "404 Not Found"; body = "<html><body>Not found</body></html>"; }
        var bytes = Encoding.UTF8.GetBytes(body);
        var head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + "\r\nContent-Type: text/html; charset=utf-8\r\nContent-Length: "
            + bytes.Length + "\r\nConnection: close\r\n\r\n");
        stream.Write(head, 0, head.Length);
        stream.Write(bytes, 0, bytes.Length);
    }

    /// <summary>The pages that link to the address in q=link:ADDRESS, ten from start on.</summary>
    static string Search(string query) {
        var watch = Stopwatch.StartNew();
        var parameters = query.TrimStart('?').Split('&').Select(part => part.Split(new[] { '=' }, 2))
            .ToLookup(part => part[0], part => part.Length > 1 ? Uri.UnescapeDataString(part[1].Replace('+', ' ')) : "");
        string q = parameters["q"].FirstOrDefault() ?? "";
        int.TryParse(parameters["start"].FirstOrDefault(), out int start);
        string address = q.StartsWith("link:") ? Normalize(q.Substring(5)) : null;
        var found = pages.Where(page => page[2].Split(' ').Any(link => Normalize(link) == address)).ToArray();
        if (found.Length == 0) return "<html><body><p>Your search did not match any documents.</p></body></html>";
        var html = new StringBuilder("<html><body><div id=\"ires\"><ol><li>");
        foreach (var page in found.Skip(start).Take(10))
            html.Append("<div><div><a href=\"" + WebUtility.HtmlEncode(page[0]) + "\">" + WebUtility.HtmlEncode(page[1]) + "</a></div></div>");
        html.Append("</li></ol></div>");
        html.Append(string.Format(CultureInfo.InvariantCulture, "<div id=\"resultStats\">About {0} results ({1:0.00} seconds)</div></body></html>",
            found.Length, watch.Elapsed.TotalSeconds));
        return html.ToString();
    }

    /// <summary>Scheme, a leading www. and a trailing slash don't matter.</summary>
    static string Normalize(string address) {
        address = address.Trim().ToLowerInvariant();
        int scheme = address.IndexOf("://");
        if (scheme >= 0) address = address.Substring(scheme + 3);
        if (address.StartsWith("www.")) address = address.Substring(4);
        return address.TrimEnd('/');
    }
}
