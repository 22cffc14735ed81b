// Stand-in for Chilkat HTTP (Chilkat.Http, HttpRequest, HttpResponse), a commercial library that can't be had
// here. A small working replacement with only the members NordaZo calls (modInternet.vb, Ebay.vb): real
// HTTP/1.1 over a socket (SslStream for https). Cookies are kept per domain in XML files under CookieDir
// (Domain .ebay.com -> ebay_com.xml) and sent to every host of that domain. With ProxyDomain and ProxyPort
// set, every request, https too, goes to that proxy in absolute form (GET https://host/path HTTP/1.1), as a
// forwarding proxy takes it. Calls never throw: a failure gives null (or an empty array) with LastStatus and
// LastErrorText set. UnlockComponent is the library's licence check: the stand-in refuses every code.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Security;
using System.Net.Sockets;
using System.Text;
using System.Xml.Linq;

namespace Chilkat
{
    public class HttpRequest
    {
        internal readonly List<KeyValuePair<string, string>> Params = new List<KeyValuePair<string, string>>();

        public void AddParam(string name, string value)
        {
            Params.Add(new KeyValuePair<string, string>(name, value ?? ""));
        }
    }

    public class HttpResponse
    {
        public string BodyStr { get; internal set; }
    }

    public class Http
    {
        /// <summary>
        /// UpdateCache and FetchFromCache are stored but never read by this stub, so every request
        /// goes to the network and nothing is cached. Chilkat's Http uses them to fill and read its
        /// cache.
        /// </summary>
        public bool UpdateCache { get; set; }
        public bool FetchFromCache { get; set; }
        public bool MimicFireFox { get; set; }
        public string ProxyDomain { get; set; } = "";
        public int ProxyPort { get; set; }
        public int ConnectTimeout { get; set; } = 30;   // seconds
        public int ReadTimeout { get; set; } = 20;      // seconds
        /// <summary>
        /// An empty CookieDir makes KeepCookie and CookieHeader return at once, so even with
        /// SaveCookies and SendCookies on, no cookies pass between requests. The stub has no
        /// in-memory store and treats a CookieDir of "memory" as a folder name, whereas Chilkat
        /// takes that keyword to keep cookies in memory.
        /// </summary>
        public string CookieDir { get; set; } = "";
        public bool SaveCookies { get; set; }
        public bool SendCookies { get; set; }
        public bool FollowRedirects { get; set; } = true;
        public string FinalRedirectUrl { get; private set; } = "";
        public string LastErrorText { get; private set; } = "";
        public int LastStatus { get; private set; }
        public string LastResponseHeader { get; private set; } = "";

        public bool UnlockComponent(string unlockCode)
        {
            LastErrorText = "UnlockComponent:\r\n  The unlock code is not valid.\r\n";
            return false;
        }

        public string UrlDecode(string s)
        {
            return Uri.UnescapeDataString((s ?? "").Replace('+', ' '));
        }

        public string QuickGetStr(string url)
        {
            Reply r = Send("QuickGetStr", "GET", url, null);
            return r == null || r.Status >= 400 ? null : r.Text;
        }

        public byte[] QuickGet(string url)
        {
            Reply r = Send("QuickGet", "GET", url, null);
            return r == null || r.Status >= 400 ? new byte[0] : r.Body;
        }

        public HttpResponse PostUrlEncoded(string url, HttpRequest req)
        {
            string form = string.Join("&", req.Params.Select(p => Uri.EscapeDataString(p.Key) + "=" + Uri.EscapeDataString(p.Value)));
            Reply r = Send("PostUrlEncoded", "POST", url, Encoding.UTF8.GetBytes(form));
            return r == null ? null : new HttpResponse { BodyStr = r.Text };
        }

        class Reply
        {
            public int Status;
            public string Header = "", Location, Text = "";
            public byte[] Body = new byte[0];
        }

        // Sends the request and follows redirects; the log of each hop becomes LastErrorText.
        Reply Send(string name, string method, string url, byte[] body)
        {
            var log = new StringBuilder(name + ":\r\n");
            FinalRedirectUrl = ""; LastStatus = 0; LastResponseHeader = "";
            try
            {
                Uri uri = new Uri(url);
                for (int hops = 0; ; hops++)
                {
                    log.Append("  " + method + " " + uri.GetLeftPart(UriPartial.Query) + "\r\n");
                    Reply r = Exchange(method, uri, body);
                    LastStatus = r.Status; LastResponseHeader = r.Header;
                    log.Append("  Response status: " + r.Status + "\r\n");
                    if (!FollowRedirects || r.Location == null || r.Status < 300 || r.Status > 399 || hops >= 10)
                    {
                        LastErrorText = log.ToString();
                        return r;
                    }
                    uri = new Uri(uri, r.Location);
                    FinalRedirectUrl = uri.AbsoluteUri;
                    if (r.Status != 307 && r.Status != 308) { method = "GET"; body = null; }
                }
            }
            catch (Exception e)
            {
                log.Append("  Failed: " + e.GetBaseException().Message + "\r\n");
                LastErrorText = log.ToString();
                return null;
            }
        }

        Reply Exchange(string method, Uri uri, byte[] body)
        {
            bool viaProxy = !string.IsNullOrEmpty(ProxyDomain) && ProxyPort > 0;
            var head = new StringBuilder();
            head.Append(method + " " + (viaProxy ? uri.Scheme + "://" + uri.Authority : "") + uri.PathAndQuery + " HTTP/1.1\r\n");
            head.Append("Host: " + uri.Authority + "\r\n");
            if (MimicFireFox)
                head.Append("User-Agent: Mozilla/5.0 (Windows NT 6.1; rv:40.0) Gecko/20100101 Firefox/40.0\r\n" +
                            "Accept: text/html,application/xhtml+xml,application/xml;q=0.9,*/*;q=0.8\r\nAccept-Language: en-us,en;q=0.5\r\n");
            else
                head.Append("Accept: */*\r\n");
            if (SendCookies)
            {
                string cookies = CookieHeader(uri);
                if (cookies != "") head.Append("Cookie: " + cookies + "\r\n");
            }
            if (body != null)
                head.Append("Content-Type: application/x-www-form-urlencoded\r\nContent-Length: " + body.Length + "\r\n");
            head.Append("Connection: close\r\n\r\n");

            using (var tcp = new TcpClient())
            {
                string host = viaProxy ? ProxyDomain : uri.DnsSafeHost;
                int port = viaProxy ? ProxyPort : uri.Port;
                if (!tcp.ConnectAsync(host, port).Wait(ConnectTimeout > 0 ? ConnectTimeout * 1000 : -1))
                    throw new TimeoutException("Connecting to " + host + ":" + port + " timed out.");
                Stream s = tcp.GetStream();
                s.ReadTimeout = ReadTimeout > 0 ? ReadTimeout * 1000 : -1;
                if (!viaProxy && uri.Scheme == "https")
                {
                    // Like the library's default, the server certificate is not verified.
                    var ssl = new SslStream(s, false, (a, b, c, d) => true);
                    ssl.AuthenticateAsClient(uri.DnsSafeHost);
                    s = ssl;
                }
                byte[] h = Encoding.UTF8.GetBytes(head.ToString());
                s.Write(h, 0, h.Length);
                if (body != null) s.Write(body, 0, body.Length);
                s.Flush();
                return ReadReply(s, uri);
            }
        }

        Reply ReadReply(Stream s, Uri uri)
        {
            var all = new MemoryStream();
            var buf = new byte[8192];
            int n;
            // Reads to the end of the stream, or until the body the header announces is complete.
            while ((n = s.Read(buf, 0, buf.Length)) > 0)
            {
                all.Write(buf, 0, n);
                byte[] got = all.ToArray();
                int he = IndexOf(got, Encoding.ASCII.GetBytes("\r\n\r\n"), 0);
                if (he < 0) continue;
                string hl = Encoding.ASCII.GetString(got, 0, he).ToLowerInvariant();
                int cl = hl.IndexOf("\r\ncontent-length:");
                if (hl.Contains("chunked") ? IndexOf(got, Encoding.ASCII.GetBytes("\r\n0\r\n\r\n"), he) >= 0
                    : cl >= 0 && got.Length - he - 4 >= long.Parse(hl.Substring(cl + 17).Split('\r')[0].Trim())) break;
            }
            byte[] data = all.ToArray();
            int end = IndexOf(data, Encoding.ASCII.GetBytes("\r\n\r\n"), 0);
            if (end < 0) throw new IOException("The connection closed before a complete response header arrived.");

            var r = new Reply { Header = Encoding.UTF8.GetString(data, 0, end) };
            string[] lines = r.Header.Split(new[] { "\r\n" }, StringSplitOptions.None);
            string[] status = lines[0].Split(' ');
            if (status.Length < 2 || !int.TryParse(status[1], out r.Status))
                throw new IOException("Not an HTTP response: " + lines[0]);
            string contentType = "", transfer = "";
            long length = -1;
            foreach (string line in lines.Skip(1))
            {
                int c = line.IndexOf(':');
                if (c < 0) continue;
                string key = line.Substring(0, c).Trim().ToLowerInvariant(), val = line.Substring(c + 1).Trim();
                if (key == "location") r.Location = val;
                else if (key == "content-type") contentType = val;
                else if (key == "transfer-encoding") transfer = val.ToLowerInvariant();
                else if (key == "content-length") long.TryParse(val, out length);
                else if (key == "set-cookie" && SaveCookies) KeepCookie(uri, val);
            }

            byte[] body = data.Skip(end + 4).ToArray();
            if (transfer.Contains("chunked")) body = Unchunk(body);
            else if (length >= 0 && length < body.Length) body = body.Take((int)length).ToArray();
            r.Body = body;

            Encoding enc = Encoding.UTF8;
            int cs = contentType.ToLowerInvariant().IndexOf("charset=");
            if (cs >= 0)
            {
                try { enc = Encoding.GetEncoding(contentType.Substring(cs + 8).Split(';')[0].Trim(' ', '"')); }
                catch (ArgumentException) { }
            }
            r.Text = enc.GetString(body);
            return r;
        }

        static byte[] Unchunk(byte[] b)
        {
            var o = new MemoryStream();
            int p = 0;
            while (p < b.Length)
            {
                int eol = IndexOf(b, new byte[] { 13, 10 }, p);
                if (eol < 0) break;
                int size = int.Parse(Encoding.ASCII.GetString(b, p, eol - p).Split(';')[0].Trim(), NumberStyles.HexNumber);
                if (size == 0) break;
                o.Write(b, eol + 2, Math.Min(size, b.Length - eol - 2));
                p = eol + 2 + size + 2;
            }
            return o.ToArray();
        }

        static int IndexOf(byte[] hay, byte[] needle, int from)
        {
            for (int i = from; i <= hay.Length - needle.Length; i++)
            {
                int j = 0;
                while (j < needle.Length && hay[i + j] == needle[j]) j++;
                if (j == needle.Length) return i;
            }
            return -1;
        }

        // ---- cookies: one XML file per domain under CookieDir ----

        string CookieFile(string domain)
        {
            return Path.Combine(CookieDir, domain.Replace('.', '_') + ".xml");
        }

        void KeepCookie(Uri uri, string setCookie)
        {
            if (string.IsNullOrEmpty(CookieDir)) return;
            string[] parts = setCookie.Split(';');
            int eq = parts[0].IndexOf('=');
            if (eq <= 0) return;
            string name = parts[0].Substring(0, eq).Trim(), value = parts[0].Substring(eq + 1).Trim();
            string domain = null, path = "/", expires = "";
            bool secure = false;
            foreach (string part in parts.Skip(1))
            {
                string[] kv = part.Split(new[] { '=' }, 2);
                string key = kv[0].Trim().ToLowerInvariant(), val = kv.Length > 1 ? kv[1].Trim() : "";
                DateTime when;
                if (key == "domain" && val != "") domain = val.TrimStart('.').ToLowerInvariant();
                else if (key == "path" && val != "") path = val;
                else if (key == "secure") secure = true;
                else if (key == "expires" && expires == "" && DateTime.TryParse(val.Replace('-', ' '), CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal | DateTimeStyles.AssumeUniversal, out when))
                    expires = when.ToString("o");
                else if (key == "max-age" && int.TryParse(val, out int secs))
                    expires = DateTime.UtcNow.AddSeconds(secs).ToString("o");
            }
            bool hostOnly = domain == null;
            if (hostOnly) domain = uri.Host.ToLowerInvariant();

            Directory.CreateDirectory(CookieDir);
            string file = CookieFile(domain);
            XDocument doc = File.Exists(file) ? XDocument.Load(file) : new XDocument(new XElement("cookies", new XAttribute("domain", domain)));
            doc.Root.Elements("cookie").Where(c => (string)c.Attribute("name") == name && (string)c.Attribute("path") == path).Remove();
            if (expires == "" || DateTime.Parse(expires, null, DateTimeStyles.RoundtripKind) > DateTime.UtcNow)
                doc.Root.Add(new XElement("cookie", new XAttribute("name", name), new XAttribute("path", path),
                    new XAttribute("expires", expires), new XAttribute("secure", secure), new XAttribute("hostOnly", hostOnly), value));
            if (doc.Root.HasElements) doc.Save(file); else File.Delete(file);
        }

        string CookieHeader(Uri uri)
        {
            if (string.IsNullOrEmpty(CookieDir)) return "";
            string host = uri.Host.ToLowerInvariant();
            var sent = new List<string>();
            // The host itself and each parent domain (signin.ebay.com, ebay.com).
            for (string d = host; d.Contains('.'); d = d.Substring(d.IndexOf('.') + 1))
            {
                string file = CookieFile(d);
                if (!File.Exists(file)) continue;
                foreach (XElement c in XDocument.Load(file).Root.Elements("cookie"))
                {
                    string expires = (string)c.Attribute("expires");
                    if ((bool)c.Attribute("hostOnly") && d != host) continue;
                    if ((bool)c.Attribute("secure") && uri.Scheme != "https") continue;
                    if (!uri.AbsolutePath.StartsWith((string)c.Attribute("path"))) continue;
                    if (expires != "" && DateTime.Parse(expires, null, DateTimeStyles.RoundtripKind) <= DateTime.UtcNow) continue;
                    sent.Add((string)c.Attribute("name") + "=" + c.Value);
                }
            }
            return string.Join("; ", sent);
        }
    }
}
