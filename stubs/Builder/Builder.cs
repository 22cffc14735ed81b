// Stand-in for Builder, an outside page-archiving library that can't be had here.
// Only the members NordaZo calls. It does the work for real: SavePageArchive fetches the page and
// the pictures its <img> tags name, through the system's default web proxy
// (WebRequest.DefaultWebProxy; Mono reads http_proxy), and writes them as one MIME
// multipart/related web archive (.mht), each part base64 with its Content-Location.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

public class Builder
{
    public enum FileStorage { DiskTemporary }

    // When true, pages the page links to would be archived too; NordaZo turns it off, and
    // this stand-in archives only the page and its pictures.
    public bool AllowRecursiveFileRetrieval;

    // A page that can't be fetched writes nothing; a picture that can't be fetched is left out.
    public void SavePageArchive(string fileName, FileStorage storage, string url)
    {
        string type;
        byte[] page = Fetch(url, out type);
        if (page == null) return;

        string boundary = "----=_NextPart_" + Guid.NewGuid().ToString("N");
        var sb = new StringBuilder();
        string html = Encoding.UTF8.GetString(page);
        Match title = Regex.Match(html, "<title>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        sb.Append("From: <Saved by Builder>\r\n");
        sb.Append("Subject: " + Regex.Replace(title.Groups[1].Value, "\\s+", " ").Trim() + "\r\n");
        sb.Append("Date: " + DateTime.UtcNow.ToString("R") + "\r\n");
        sb.Append("MIME-Version: 1.0\r\n");
        sb.Append("Content-Type: multipart/related;\r\n\ttype=\"text/html\";\r\n\tboundary=\"" + boundary + "\"\r\n\r\n");
        sb.Append("This is a multi-part message in MIME format.\r\n");
        AddPart(sb, boundary, type ?? "text/html", url, page);

        var done = new HashSet<string>();
        foreach (Match m in Regex.Matches(html, "<img\\b[^>]*?\\bsrc\\s*=\\s*[\"']?([^\"'\\s>]+)", RegexOptions.IgnoreCase))
        {
            Uri picture;
            if (!Uri.TryCreate(new Uri(url), WebUtility.HtmlDecode(m.Groups[1].Value), out picture) || !done.Add(picture.AbsoluteUri)) continue;
            byte[] data = Fetch(picture.AbsoluteUri, out type);
            if (data != null) AddPart(sb, boundary, type ?? "application/octet-stream", picture.AbsoluteUri, data);
        }
        sb.Append("\r\n--" + boundary + "--\r\n");
        File.WriteAllText(fileName, sb.ToString(), Encoding.ASCII);
    }

    static void AddPart(StringBuilder sb, string boundary, string type, string location, byte[] data)
    {
        sb.Append("\r\n--" + boundary + "\r\n");
        sb.Append("Content-Type: " + type + "\r\n");
        sb.Append("Content-Transfer-Encoding: base64\r\n");
        sb.Append("Content-Location: " + location + "\r\n\r\n");
        sb.Append(Convert.ToBase64String(data, Base64FormattingOptions.InsertLineBreaks) + "\r\n");
    }

    static byte[] Fetch(string url, out string type)
    {
        type = null;
        try
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Proxy = WebRequest.DefaultWebProxy;
            using (var response = (HttpWebResponse)request.GetResponse())
            using (var stream = response.GetResponseStream())
            using (var buffer = new MemoryStream())
            {
                stream.CopyTo(buffer);
                type = response.ContentType;
                return buffer.ToArray();
            }
        }
        catch (Exception)
        {
            return null;
        }
    }
}
