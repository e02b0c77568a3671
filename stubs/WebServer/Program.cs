// Stands in for the vendor web servers the Jbox programs reach over HTTP (their own names are
// placeholders such as vendor.example, updates.example, d.sync-server.example):
//   - the MARC book-data service (031 Sys300_01_lib1 SearchIMarcData_ISBN/_KSNO, 028 MARC_Search,
//     030 test_MARC_URI): form POST, DataSet XML reply, looked up in <root>/marc/*.xml;
//   - the version check and download (050 JboxV5VerupJboxV5, 030 JboxV5R2_VerUp: JboxV5_New_Ver.php,
//     JboxV5_New_Download.php; 052 JboxV5VerupLunch: JboxV5Lunch_Ver.txt, JboxLnnn.cab) from <root>/update;
//   - the DB sync server (048 ZenviVex_Lib3_*, 030 JboxV5R2_DbSync: dbsync4_<grp>_<step>.php,
//     Dummy__512KB.txt), storing what is posted in <root>/sync/<library id>/<table>.txt;
//   - the portal and check pages of 003 Sys700_10's connection tests, from <root>/www/<host>/<path>.
// It listens on 127.0.0.1 only and also answers absolute-URI (proxy) requests, so URLs written into
// the code arrive through the programs' proxy setting (m57_proxy_addr/m57_proxy_port).
using System.Data;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

/// <summary>
/// Accepts TCP connections on the loopback port and serves each one on a thread-pool task. It
/// parses the request line, headers and Content-Length or chunked bodies itself, and keeps the
/// connection open while the client speaks HTTP/1.1 and sends no close header. Handle merges POST
/// fields before query fields, so the first value of a key wins, and routes by file name: dbsync
/// pages, version and download pages, cab and version-text files, MARC searches, then static files
/// under www/&lt;host&gt;. Sync steps past the tests run under one lock and, except the status
/// step, rewrite each table they read, sorted by key.
/// </summary>
static class Program
{
    static string Root = ".";
    static readonly object Gate = new object();
    static readonly Dictionary<string, string> MainTable = new() {
        ["m05"] = "m05_location", ["m31"] = "m31_bookshelf", ["m30"] = "m30_collection", ["d01"] = "d01_lend" };

    static int Main(string[] args)
    {
        int port = 8080;
        for (int i = 0; i + 1 < args.Length; i += 2)
            if (args[i] == "--port") port = int.Parse(args[i + 1]);
            else if (args[i] == "--root") Root = args[i + 1];
        Root = Path.GetFullPath(Root);
        foreach (var d in new[] { "marc", "update", "sync", "www" }) Directory.CreateDirectory(Path.Combine(Root, d));
        string dummy = Path.Combine(Root, "sync", "Dummy__512KB.txt");
        if (!File.Exists(dummy))   // 512 KB test text: 8192 lines of 63 characters + LF, none of & = + %
            File.WriteAllText(dummy, string.Concat(Enumerable.Range(0, 8192).Select(n => (n.ToString("D6") + new string('x', 57)) + "\n")));
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"WebServer on http://127.0.0.1:{port}/ (also as proxy), root {Root}");
        while (true)
        {
            var c = listener.AcceptTcpClient();
            Task.Run(() => Serve(c));
        }
    }

    // ---------- minimal HTTP/1.1: requests on one connection until the client closes it or asks to ----------
    // (Mono keeps a connection through a proxy open unless told so in Proxy-Connection, and sends its next request on it)
    static void Serve(TcpClient c)
    {
        using (c)
        using (var ns = c.GetStream())
        {
            string line = "";
            try
            {
                ns.ReadTimeout = 60000;
                var rs = new BufferedStream(ns);
                for (bool more = true; more;)
                {
                    line = ReadLine(rs);
                    if (string.IsNullOrEmpty(line)) return;
                    var p = line.Split(' ');
                    var h = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    for (string l; !string.IsNullOrEmpty(l = ReadLine(rs));)
                        if (l.IndexOf(':') > 0) h[l[..l.IndexOf(':')].Trim()] = l[(l.IndexOf(':') + 1)..].Trim();
                    if (h.TryGetValue("Expect", out var ex) && ex.Equals("100-continue", StringComparison.OrdinalIgnoreCase))
                        ns.Write(Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n"));
                    var body = new MemoryStream();
                    if (h.TryGetValue("Content-Length", out var cl)) Copy(rs, body, long.Parse(cl));
                    else if (h.TryGetValue("Transfer-Encoding", out var te) && te.Contains("chunked"))
                        for (long n; (n = Convert.ToInt64(ReadLine(rs).Split(';')[0].Trim(), 16)) > 0; ReadLine(rs)) Copy(rs, body, n);
                    var uri = p[1].StartsWith("http://", StringComparison.OrdinalIgnoreCase) ? new Uri(p[1])
                            : new Uri("http://" + (h.TryGetValue("Host", out var host) ? host : "localhost") + p[1]);
                    var (status, type, data, note) = Handle(p[0].ToUpperInvariant(), uri, body.ToArray());
                    more = p.Length > 2 && p[2] == "HTTP/1.1" && !(h.TryGetValue("Connection", out var cn) && cn.Equals("close", StringComparison.OrdinalIgnoreCase))
                           && !(h.TryGetValue("Proxy-Connection", out var pc) && pc.Equals("close", StringComparison.OrdinalIgnoreCase));
                    var head = $"HTTP/1.1 {status} {(status == 200 ? "OK" : status == 404 ? "Not Found" : "Error")}\r\n" +
                               $"Content-Type: {type}\r\nContent-Length: {data.Length}\r\nConnection: {(more ? "keep-alive" : "close")}\r\n\r\n";
                    ns.Write(Encoding.ASCII.GetBytes(head));
                    if (p[0] != "HEAD") ns.Write(data);
                    Console.WriteLine($"{DateTime.Now:HH:mm:ss} {p[0]} {uri} -> {status} {note}");
                    line = "";
                }
            }
            catch (Exception e) { if (line != "") Console.WriteLine($"{DateTime.Now:HH:mm:ss} {line} !! {e.Message}"); }
        }
    }

    static string ReadLine(Stream s)
    {
        var b = new List<byte>();
        for (int x; (x = s.ReadByte()) >= 0 && x != '\n';) if (x != '\r') b.Add((byte)x);
        return Encoding.UTF8.GetString(b.ToArray());
    }

    static void Copy(Stream from, Stream to, long n)
    {
        var buf = new byte[65536];
        for (int r; n > 0 && (r = from.Read(buf, 0, (int)Math.Min(buf.Length, n))) > 0; n -= r) to.Write(buf, 0, r);
    }

    // Form fields; the sync data blocks (M30D, D01X, M30T ...) are posted without URL encoding and stay raw.
    static void Form(string s, Dictionary<string, string> a)
    {
        foreach (var kv in s.Split('&', StringSplitOptions.RemoveEmptyEntries))
        {
            int i = kv.IndexOf('=');
            string k = WebUtility.UrlDecode(i < 0 ? kv : kv[..i]).TrimStart('?'), v = i < 0 ? "" : kv[(i + 1)..];
            if (!a.ContainsKey(k)) a[k] = Regex.IsMatch(k, "^[MD][0-9]{2}[A-Z]$") ? v : WebUtility.UrlDecode(v);
        }
    }

    static (int, string, byte[], string) Handle(string method, Uri u, byte[] body)
    {
        string path = Uri.UnescapeDataString(u.AbsolutePath), name = Path.GetFileName(path);
        var a = new Dictionary<string, string>();
        if (method == "POST") Form(Encoding.UTF8.GetString(body), a);
        Form(u.Query.TrimStart('?'), a);
        Match m;
        if ((m = Regex.Match(name, @"^dbsync[0-9]*_([a-z0-9]+)_([0-9]+)\.php$", RegexOptions.IgnoreCase)).Success)
            return Html(Sync(m.Groups[1].Value.ToLowerInvariant(), int.Parse(m.Groups[2].Value), a));
        if (name.Equals("Dummy__512KB.txt", StringComparison.OrdinalIgnoreCase))
            return (200, "text/plain", File.ReadAllBytes(Path.Combine(Root, "sync", name)), "");
        if (name.Equals("JboxV5_New_Ver.php", StringComparison.OrdinalIgnoreCase)) return Html(VersionCheck(a));
        if (name.Equals("JboxV5_New_Download.php", StringComparison.OrdinalIgnoreCase))
            return Auth(Arg(a, "ID") != "" ? Arg(a, "ID") : Arg(a, "IDW"), null)
                ? FileReply(Path.Combine(Root, "update", Path.GetFileName(Arg(a, "DL")))) : Html("JboxV5Ver=8<BR>0<BR>");
        if (name.EndsWith("_Ver.txt", StringComparison.OrdinalIgnoreCase))
        {   // launcher (JboxL) or main-program (JboxV) number, e.g. "12" for JboxL012.cab
            var f = Newest(name.Contains("Lunch", StringComparison.OrdinalIgnoreCase) ? "JboxL" : "JboxV");
            return f == null ? NotFound() : (200, "text/plain", Encoding.ASCII.GetBytes(f.Value.num.ToString()), f.Value.file);
        }
        if (name.EndsWith(".cab", StringComparison.OrdinalIgnoreCase))
            return FileReply(Path.Combine(Root, "update", path.Contains("/TEST/") ? "TEST" : "", name));
        if (a.ContainsKey("Operation") && a.ContainsKey("LibraryId")) return Marc(a);
        if (method == "GET" || method == "HEAD")
        {
            var f = Path.GetFullPath(Path.Combine(Root, "www", u.Host, path.TrimStart('/')));
            if (Directory.Exists(f)) f = Path.Combine(f, "index.html");
            if (f.StartsWith(Path.Combine(Root, "www")) && File.Exists(f)) return FileReply(f);
        }
        return NotFound();
    }

    static string Arg(Dictionary<string, string> a, string k) => a.TryGetValue(k, out var v) ? v : "";
    static (int, string, byte[], string) NotFound() => (404, "text/plain", Encoding.ASCII.GetBytes("Not Found"), "");
    static (int, string, byte[], string) Html(string s) =>
        (200, "text/html; charset=utf-8", Encoding.UTF8.GetBytes(s), s.Length > 80 ? s[..80] : s);
    static string Body(string s) => "<HTML><BODY>\r\n" + s + "\r\n</BODY></HTML>\r\n";

    static (int, string, byte[], string) FileReply(string f)
    {
        if (!File.Exists(f)) return NotFound();
        string ext = Path.GetExtension(f).ToLowerInvariant();
        return (200, ext == ".html" || ext == ".htm" ? "text/html" : ext == ".txt" ? "text/plain" : "application/octet-stream",
                File.ReadAllBytes(f), f);
    }

    // <root>/libraries.txt (optional): one "library id<TAB>password" a line. Without it every id is accepted.
    static bool Auth(string id, string pw)
    {
        var f = Path.Combine(Root, "libraries.txt");
        if (!File.Exists(f)) return true;
        var l = File.ReadAllLines(f).Select(x => x.Split('\t')).FirstOrDefault(x => x[0].Trim() == id && !x[0].StartsWith("#"));
        return l != null && (pw == null || (l.Length > 1 ? l[1].Trim() : "") == pw);
    }

    // ---------- version check and download ----------
    static (string file, int num, long size)? Newest(string prefix)
    {
        return Directory.GetFiles(Path.Combine(Root, "update"))
            .Select(f => (f, m: Regex.Match(Path.GetFileName(f), "^" + prefix + "([0-9]+)\\.cab$", RegexOptions.IgnoreCase)))
            .Where(x => x.m.Success).Select(x => (x.f, int.Parse(x.m.Groups[1].Value), new FileInfo(x.f).Length))
            .OrderByDescending(x => x.Item2).Cast<(string, int, long)?>().FirstOrDefault();
    }

    static string VersionCheck(Dictionary<string, string> a)
    {
        if (!Auth(Arg(a, "ID"), null)) return "JboxV5Ver=8<BR>0<BR>";   // 8: library id error
        var n = Newest("JboxV");
        return n == null ? Body("No version in update folder")
                         : $"JboxV5Ver={Path.GetFileNameWithoutExtension(n.Value.file)}<BR>{n.Value.size}<BR>";
    }

    // ---------- MARC book data ----------
    static (int, string, byte[], string) Marc(Dictionary<string, string> a)
    {
        var books = new List<XElement>(); var writers = new List<XElement>(); var kws = new List<XElement>();
        foreach (var f in Directory.GetFiles(Path.Combine(Root, "marc"), "*.xml").OrderBy(x => x))
        {
            var r = XDocument.Load(f).Root;
            books.AddRange(r.Elements("m23_book")); writers.AddRange(r.Elements("m24_bookwriter")); kws.AddRange(r.Elements("m20_keyword"));
        }
        if (!Auth(Arg(a, "LibraryId"), Arg(a, "LibraryPwd")))
            return MarcReply("E001", "図書館IDまたはパスワードが違います。", 0, [], writers, kws);
        string V(XElement e, string n) => (string)e.Element(n) ?? "";
        string Ks(XElement e) => V(e, "ksno");
        IEnumerable<XElement> hits = books;
        bool any = false;
        for (int i = 1; i <= 9; i++)
        {
            string qc = Arg(a, "Qc" + i).ToUpperInvariant(), qw = Arg(a, "Qw" + i);
            if (qc == "") continue;
            any = true;
            var words = Norm(qw).Split(' ', StringSplitOptions.RemoveEmptyEntries);
            bool All(IEnumerable<string> hay) { var s = Norm(string.Join("\n", hay)); return words.All(w => s.Contains(w)); }
            hits = qc switch
            {
                "ISBN" => hits.Where(b => new[] { qw, Arg(a, "ISBNW") }.Any(x => Isbn13(x) != "" && Isbn13(x) == Isbn13(V(b, "m23_isbn")))),
                "KSNO" => hits.Where(b => V(b, "m23_code") == (qw != "" ? qw : Arg(a, "KSNOW"))),
                "BNAME" => hits.Where(b => All(new[] { "bname", "bnamey", "bnamey2", "fname", "fnamey", "nname", "nnamey", "sname", "snamey" }.Select(n => V(b, "m23_" + n)))),
                "WNAME" => hits.Where(b => All(writers.Where(w => Ks(w) == V(b, "m23_code")).SelectMany(w => new[] { V(w, "m24_m25_name"), V(w, "m24_m25_namey") }))),
                "KEYWORD" => hits.Where(b => All(kws.Where(k => Ks(k) == V(b, "m23_code")).SelectMany(k => new[] { V(k, "m20_name"), V(k, "m20_namey") })
                                                  .Concat(new[] { V(b, "m23_keyword"), V(b, "m23_keywordy") }))),
                _ => Enumerable.Empty<XElement>()
            };
        }
        if (!any) return MarcReply("E002", "検索条件がありません。", 0, [], writers, kws);
        var all = hits.ToList();
        int start = int.TryParse(Arg(a, "Start"), out var s0) && s0 > 0 ? s0 : 1, count = int.TryParse(Arg(a, "Count"), out var c0) ? c0 : 99;
        return MarcReply("G000", "", all.Count, all.Skip(start - 1).Take(count).ToList(), writers, kws);
    }

    static (int, string, byte[], string) MarcReply(string status, string msg, int hitCount, List<XElement> books, List<XElement> writers, List<XElement> kws)
    {
        var ds = new DataSet("marcsearch");
        var blk = ds.Tables.Add("marcsearch_block");
        foreach (var c in new[] { "status", "hit_count", "ErrorMessage" }) blk.Columns.Add(c);
        blk.Rows.Add(status, hitCount.ToString(), msg);
        var codes = books.Select(b => (string)b.Element("m23_code") ?? "").ToHashSet();
        Fill(ds.Tables.Add("m23_book"), books, "m23_code", "m23_isbn", "m23_bname", "m23_nname", "m23_pname", "m23_pdate", "m23_price");
        var w = writers.Where(x => codes.Contains((string)x.Element("ksno") ?? "")).ToList();
        Fill(ds.Tables.Add("m24_bookwriter"), w, "ksno", "m24_line", "m24_m25_name", "m24_m25_namey", "m24_m36_code");
        foreach (var t in ds.Tables["m24_bookwriter"].Rows.Cast<DataRow>().GroupBy(r => r["ksno"]))   // number lines the catalogue left out
            t.Select((r, i) => (r, i)).Where(x => x.r["m24_line"] is DBNull).ToList().ForEach(x => x.r["m24_line"] = (x.i + 1).ToString());
        Fill(ds.Tables.Add("m20_keyword"), kws.Where(x => codes.Contains((string)x.Element("ksno") ?? "")).ToList(), "ksno", "m20_name", "m20_namey");
        var ms = new MemoryStream();
        ds.WriteXml(ms, XmlWriteMode.WriteSchema);   // inline schema: every table and column exists even with no hit
        return (200, "text/xml; charset=utf-8", ms.ToArray(), $"{status} hits={hitCount}");
    }

    static void Fill(DataTable t, List<XElement> rows, params string[] cols)
    {
        foreach (var c in cols.Concat(rows.SelectMany(r => r.Elements().Select(e => e.Name.LocalName))).Distinct())
            t.Columns.Add(c);
        foreach (var r in rows)
        {
            var dr = t.NewRow();
            foreach (var e in r.Elements()) dr[e.Name.LocalName] = e.Value;
            t.Rows.Add(dr);
        }
    }

    static string Norm(string s) => Regex.Replace(s.Normalize(NormalizationForm.FormKC).ToUpperInvariant(), @"\s+", " ");

    static string Isbn13(string s)
    {
        s = Regex.Replace(s ?? "", "[^0-9Xx]", "").ToUpperInvariant();
        if (s.Length == 10) s = "978" + s[..9];
        else if (s.Length == 13) s = s[..12];
        else return "";
        int sum = 0;
        for (int i = 0; i < 12; i++) sum += (s[i] - '0') * (i % 2 == 0 ? 1 : 3);
        return s + ((10 - sum % 10) % 10);
    }

    // ---------- DB sync (dbsync4_<grp>_<step>.php) ----------
    // Steps: 1 status, 2 data block, 3 no data, 4 code list (full resend), 6 end of full resend, 9 deletions,
    // 11/12 line test, 91 2 MB send test. Replies "<BODY>" + Sync Ok | Sync Ng | Auth Ok Recv [max] | Auth Ok RRcv [max].
    static string Sync(string g, int step, Dictionary<string, string> a)
    {
        string id = Arg(a, "ID");
        if (step == 11) return Body("Sync Ok");
        if (step == 12)
        {   // JboxV5R2_DbSync.TestPost_m30: M30T is the 32-character pattern doubled up to BF KB (1 KB below 64)
            string t = Arg(a, "M30T"); int bf = int.TryParse(Arg(a, "BF"), out var b) ? b : 0;
            int want = bf >= 64 ? bf * 1024 : 1024;
            bool ok = t.Length == want && Enumerable.Range(0, t.Length / 32).All(i => string.CompareOrdinal(t, i * 32, "12345678901234567890123456789012", 0, 32) == 0);
            return Body(ok ? "Sync Ok" : "Sync Ng");
        }
        if (step == 91)
        {   // ZenviVex GoTest: the 512 KB file comes back four times
            string d = File.ReadAllText(Path.Combine(Root, "sync", "Dummy__512KB.txt"));
            return Body(new[] { "M30D", "M30E", "M30F", "M30G" }.All(k => Arg(a, k) == d) ? "Sync Sm" : "Sync Er");
        }
        if (!MainTable.ContainsKey(g) || !Regex.IsMatch(id, "^[0-9A-Za-z_-]+$") || !Auth(id, Arg(a, "PW"))) return Body("Sync Ng");
        string dir = Path.Combine(Root, "sync", id), main = MainTable[g], flag = Path.Combine(dir, g + ".rrcv");
        lock (Gate)
        {
            Directory.CreateDirectory(dir);
            var store = new Dictionary<string, List<(string key, string val)>>();
            List<(string key, string val)> T(string n)
            {
                if (!store.TryGetValue(n, out var l))
                {
                    var f = Path.Combine(dir, n + ".txt");
                    store[n] = l = File.Exists(f) ? File.ReadAllLines(f).Where(x => x.Contains('\t'))
                        .Select(x => (x[..x.IndexOf('\t')], x[(x.IndexOf('\t') + 1)..])).ToList() : new();
                }
                return l;
            }
            string block = Arg(a, g.ToUpperInvariant() + (step == 2 ? "D" : step == 4 ? "C" : "X")), reply = "Sync Ok";
            int n = 0;
            switch (step)
            {
                case 1:
                    long max = T(main).Select(r => long.TryParse(r.key, out var v) ? v : 0).DefaultIfEmpty(0).Max();
                    return Body((File.Exists(flag) ? "Auth Ok RRcv" : "Auth Ok Recv") + (g == "d01" ? " " + max : ""));
                case 2:   // lines "table<TAB>key<TAB>values" and "table_clear<TAB>key"; d01 lines are "code,values"
                    var seen = new HashSet<string>();
                    foreach (var l in block.Split('\n', StringSplitOptions.RemoveEmptyEntries))
                    {
                        var p = l.Contains('\t') ? l.Split('\t', 3) : new[] { main, l.Split(',')[0], l };
                        if (p[0].EndsWith("_clear")) { T(p[0][..^6]).RemoveAll(r => r.key == p[1]); seen.Add(p[0][..^6] + "\t" + p[1]); continue; }
                        if (p.Length < 3) continue;
                        if (seen.Add(p[0] + "\t" + p[1])) T(p[0]).RemoveAll(r => r.key == p[1]);
                        T(p[0]).Add((p[1], p[2])); n++;
                    }
                    break;
                case 4:   // the client's whole code list: rows the client no longer has are dropped
                    var rows = T(main);
                    if (block == "ALL") n = rows.RemoveAll(r => true);
                    else if (block.StartsWith("BF,")) n = rows.RemoveAll(r => Cmp(g, r.key, block[3..]) < 0);
                    else if (block.StartsWith("AF,")) n = rows.RemoveAll(r => Cmp(g, r.key, block[3..]) > 0);
                    else
                    {   // m05/d01 send the first code and then gaps; m30/m31 send codes (m31 as m05*1000+m31)
                        var codes = block.Split(',').ToList();
                        if (g == "m05" || g == "d01")
                            for (int i = 1; i < codes.Count; i++) codes[i] = (long.Parse(codes[i - 1]) + long.Parse(codes[i])).ToString();
                        string lo = codes[0], hi = codes[^1];
                        n = rows.RemoveAll(r => Cmp(g, r.key, lo) >= 0 && Cmp(g, r.key, hi) <= 0 && !codes.Any(c => Cmp(g, r.key, c) == 0));
                    }
                    break;
                case 6: File.Delete(flag); T(main); break;
                case 9:
                    var del = block.Split(',', StringSplitOptions.RemoveEmptyEntries);
                    n = T(main).RemoveAll(r => del.Any(c => Cmp(g, r.key, c) == 0));
                    break;
                case 3: break;
                default: reply = "Sync Ng"; break;
            }
            foreach (var (t, l) in store)
                File.WriteAllLines(Path.Combine(dir, t + ".txt"), l.OrderBy(r => r.key, Comparer<string>.Create((x, y) => Cmp(g, x, y))).Select(r => r.key + "\t" + r.val));
            Console.WriteLine($"  sync {id} {g} step {step}: {n} row(s)");
            return Body(reply);
        }
    }

    // Keys compare as numbers where both are (m31 "m05,code" counts as m05*1000+code), else as text.
    static int Cmp(string g, string x, string y)
    {
        static long? N(string k) { var p = k.Split(','); return p.Length == 2 && long.TryParse(p[0], out var a) && long.TryParse(p[1], out var b) ? a * 1000 + b : long.TryParse(k, out var v) ? v : null; }
        long? a = N(x), b = N(y);
        return a != null && b != null && g != "m30" ? a.Value.CompareTo(b.Value) : string.CompareOrdinal(x, y);
    }
}
