// Stand-in for the search engines that the extractor's keyword job asks (www.google.com,
// www.dogpile.com, www.ask.com, www.bing.com, search.yahoo.com): a local web server that serves
// a folder of pages at http://www.pages.example/<file> and answers each engine's result URL with links
// to the pages holding every word of the query ("site:HOST" keeps only pages on HOST), one
// result page at a time by the engine's own paging parameters.
// Run it where the engines' host names map to 127.0.0.1 (see README): mono SearchEngine.exe FOLDER
namespace SearchEngine
{
    using System;
    using System.Collections.Generic;
    using System.Collections.Specialized;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Text;
    using System.Threading;
    using System.Web;

    public static class Server
    {
        public const string PageHost = "www.pages.example";

        public static void Main(string[] args)
        {
            Start(args.Length > 0 ? args[0] : ".", args.Length > 1 ? args[1] : "http://*:80/");
            Thread.Sleep(Timeout.Infinite);
        }

        /// <summary>Starts answering on the prefix in the background; Stop the listener to end it.</summary>
        public static HttpListener Start(string folder, string prefix)
        {
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            new Thread(() =>
            {
                while (listener.IsListening)
                {
                    try
                    {
                        HttpListenerContext context = listener.GetContext();
                        ThreadPool.QueueUserWorkItem(_ => Answer(context, Path.GetFullPath(folder)));
                    }
                    catch (Exception)
                    {
                    }
                }
            }) { IsBackground = true }.Start();
            return listener;
        }

        private static void Answer(HttpListenerContext context, string folder)
        {
            HttpListenerResponse response = context.Response;
            try
            {
                string host = context.Request.Url.Host.ToLowerInvariant();
                NameValueCollection query = HttpUtility.ParseQueryString(context.Request.Url.Query);
                string body;
                if (host == PageHost)
                {
                    string file = Path.GetFullPath(Path.Combine(folder, Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart('/')));
                    if (!file.StartsWith(folder) || !File.Exists(file))
                    {
                        response.StatusCode = 404;
                        response.Close();
                        return;
                    }
                    body = File.ReadAllText(file);
                }
                else
                {
                    body = Results(host, query, folder);
                }
                byte[] bytes = Encoding.UTF8.GetBytes(body);
                response.ContentType = "text/html; charset=utf-8";
                response.KeepAlive = false;
                response.ContentLength64 = bytes.Length;
                response.OutputStream.Write(bytes, 0, bytes.Length);
                response.Close();
            }
            catch (Exception)
            {
                response.Abort();
            }
        }

        /// <summary>A result page of the engine at host: the query's word and paging parameters differ per engine.</summary>
        private static string Results(string host, NameValueCollection query, string folder)
        {
            string words = query[host == "search.yahoo.com" ? "p" : "q"] ?? "";
            int size = 10, first;
            if (host == "www.google.com")
            {
                int.TryParse(query["num"], out size);
                size = size > 0 ? size : 10;
                int.TryParse(query["start"], out first);
            }
            else if (host == "www.ask.com")
            {
                int.TryParse(query["page"], out first);
                first = (Math.Max(first, 1) - 1) * size;
            }
            else
            {
                int.TryParse(query[host == "www.bing.com" ? "first" : host == "www.dogpile.com" ? "qsi" : "b"], out first);
                first = Math.Max(first, 1) - 1;
            }
            string site = PageHost;
            List<string> terms = new List<string>();
            foreach (string word in words.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
            {
                if (word.StartsWith("site:", StringComparison.OrdinalIgnoreCase))
                {
                    site = word.Substring(5).ToLowerInvariant();
                }
                else
                {
                    terms.Add(word);
                }
            }
            StringBuilder html = new StringBuilder("<html><body>\n");
            if (terms.Count > 0 && site == PageHost)
            {
                IEnumerable<string> hits = Directory.GetFiles(folder, "*", SearchOption.AllDirectories).OrderBy(f => f, StringComparer.Ordinal)
                    .Where(f => terms.All(t => File.ReadAllText(f).IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0));
                foreach (string file in hits.Skip(first).Take(size))
                {
                    string path = file.Substring(folder.Length).Replace(Path.DirectorySeparatorChar, '/').TrimStart('/');
                    html.AppendFormat("<a href=\"http://{0}/{1}\">{2}</a>\n", PageHost, Uri.EscapeUriString(path), HttpUtility.HtmlEncode(path));
                }
            }
            return html.Append("</body></html>\n").ToString();
        }
    }
}
