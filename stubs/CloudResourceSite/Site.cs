// Stand-in for the cloud resource site (a server that can't be had). It answers, on 127.0.0.1, the login
// and each API under /iclass/ws/ that 006_SytazoSEPFoundation calls, from the data file it loads:
// accounts, metadata, chapter trees, the teaching process and public resources. Signed calls must carry
// a token given by the login and signature = MD5(tokenId + timeStamp + appName + signKey).
// Uploads are kept in memory for the run and given back on download.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web.Script.Serialization;

namespace CloudResourceSite
{
    public class Site
    {
        private const string Prefix = "/iclass/ws/";
        private static readonly string[] Filters = { "stage", "grade", "subject", "version", "tree" };

        private readonly JavaScriptSerializer _json = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };
        private readonly Dictionary<string, object> _data;
        private readonly List<Dictionary<string, object>> _resources;
        private readonly Dictionary<string, string> _tokens = new Dictionary<string, string>();
        private readonly Dictionary<string, byte[]> _files = new Dictionary<string, byte[]>();
        private readonly string _signKey;
        private HttpListener _listener;

        public Site(string dataFile, string signKey)
        {
            _data = (Dictionary<string, object>)_json.DeserializeObject(File.ReadAllText(dataFile));
            _resources = List("resources").ToList();
            _signKey = signKey;
        }

        /// <summary>Starts listening on 127.0.0.1:port and returns the site's address.</summary>
        public string Start(int port)
        {
            var address = "http://127.0.0.1:" + port + "/";
            _listener = new HttpListener();
            _listener.Prefixes.Add(address);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
            return address;
        }

        public void Stop()
        {
            _listener.Close();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                try
                {
                    var status = Handle(context);
                    Console.WriteLine(context.Request.Url.AbsolutePath + " -> " + status);
                }
                catch (Exception e)
                {
                    Console.WriteLine(context.Request.Url.AbsolutePath + " failed: " + e.Message);
                    context.Response.StatusCode = 500;
                }
                context.Response.Close();
            }
        }

        private int Handle(HttpListenerContext context)
        {
            byte[] body;
            using (var memory = new MemoryStream())
            {
                context.Request.InputStream.CopyTo(memory);
                body = memory.ToArray();
            }
            var path = context.Request.Url.AbsolutePath;
            var api = path.StartsWith(Prefix) ? path.Substring(Prefix.Length) : path;
            if (api == "sep/resource/create") return Upload(context, body);

            var request = body.Length == 0
                ? new Dictionary<string, object>()
                : (Dictionary<string, object>)_json.DeserializeObject(Encoding.UTF8.GetString(body));
            switch (api)
            {
                case "sep/login": return Login(context.Response, request);
                case "sep/resource/download": return Download(context.Response, request);
                case "sep/category":
                case "sep/tree":
                case "sep/findTeachingProcess":
                case "sep/resource/list":
                    var user = SignedUser(request);
                    if (user == null) return Answer(context.Response, 401, "the token or the signature is wrong");
                    if (api == "sep/category") return Answer(context.Response, new Dictionary<string, object> { { "category", Metadata(Str(request, "stage")) } });
                    if (api == "sep/tree") return Answer(context.Response, new Dictionary<string, object> { { "syllabusTree", Tree(request) } });
                    if (api == "sep/findTeachingProcess") return Answer(context.Response, new Dictionary<string, object> { { "process", List("process") } });
                    return Answer(context.Response, new Dictionary<string, object> { { "page", Resources(request, user) } });
                default:
                    context.Response.StatusCode = 404;
                    return 404;
            }
        }

        private int Login(HttpListenerResponse response, Dictionary<string, object> request)
        {
            var account = List("accounts").FirstOrDefault(a =>
                Str(a, "userId") == Str(request, "userId") && Md5(Str(a, "password")) == Str(request, "password"));
            if (account == null) return Answer(response, 401, "wrong account or password");
            var token = Guid.NewGuid().ToString("N");
            _tokens[token] = Str(account, "userId");
            return Answer(response, new Dictionary<string, object>
            {
                { "tokenId", token }, { "userName", account["userName"] }, { "userPhoto", account["userPhoto"] }
            });
        }

        /// <summary>Stages, and the grades, subjects and versions of the given stage (all when none is given).</summary>
        private Dictionary<string, object> Metadata(string stage)
        {
            var category = (Dictionary<string, object>)_data["category"];
            return category.ToDictionary(pair => pair.Key, pair => (object)((object[])pair.Value)
                .Cast<Dictionary<string, object>>()
                .Where(item => pair.Key == "stages" || stage == "" || !item.ContainsKey("stage") || Str(item, "stage") == stage)
                .ToArray());
        }

        /// <summary>The chapter tree held for the request's stage, grade, subject and version.</summary>
        private Dictionary<string, object> Tree(Dictionary<string, object> request)
        {
            var tree = List("trees").FirstOrDefault(t => Filters.Take(4).All(key => Str(request, key) == "" || Str(t, key) == Str(request, key)));
            var nodes = tree == null ? new object[0] : tree["nodes"];
            return new Dictionary<string, object> { { "syllabusNodes", new Dictionary<string, object> { { "nodes", nodes } } } };
        }

        /// <summary>One page of the resources of the request's type and range, filtered by keywords and category.</summary>
        private Dictionary<string, object> Resources(Dictionary<string, object> request, string user)
        {
            var type = ToInt(Str(request, "type"));
            var range = ToInt(Str(request, "range"));
            var keywords = Str(request, "keywords");
            var found = _resources.Where(r =>
                (ToInt(Str(r, "type")) & type) != 0
                && ((range & 1) != 0 && Str(r, "owner") == "" || (range & 2) != 0 && Str(r, "owner") == user)
                && Str(r, "name").IndexOf(keywords, StringComparison.OrdinalIgnoreCase) >= 0
                && Filters.All(key => Str(request, key) == "" || Str(r, key) == Str(request, key))).ToList();
            var pageSize = Math.Max(1, Number(request, "pageSize"));
            var pageNumber = Math.Max(1, Number(request, "pageNum"));
            return new Dictionary<string, object>
            {
                { "totalCount", found.Count },
                { "totalPages", (found.Count + pageSize - 1) / pageSize },
                { "pageSize", pageSize },
                { "result", found.Skip((pageNumber - 1) * pageSize).Take(pageSize).Select(r => new Dictionary<string, object>
                    {
                        { "resourceId", r["resourceId"] }, { "name", r["name"] }, { "type", r["type"] },
                        { "iconUrl", Str(r, "iconUrl") }, { "fileSize", Content(r).Length }, { "mime", Str(r, "mime") }
                    }).ToArray() }
            };
        }

        /// <summary>Stores a multipart upload (field "data": the signed JSON, field "file": the file) as a personal resource.</summary>
        private int Upload(HttpListenerContext context, byte[] body)
        {
            var boundary = Regex.Match(context.Request.ContentType ?? "", "boundary=\"?([^\";]+)").Groups[1].Value;
            var parts = ReadParts(body, boundary);
            if (!parts.ContainsKey("data") || !parts.ContainsKey("file")) return Answer(context.Response, 400, "data and file are needed");
            var request = (Dictionary<string, object>)_json.DeserializeObject(Encoding.UTF8.GetString(parts["data"].Value));
            var user = SignedUser(request);
            if (user == null) return Answer(context.Response, 401, "the token or the signature is wrong");
            var fileName = parts["file"].Key;
            var id = Guid.NewGuid().ToString("N");
            _files[id] = parts["file"].Value;
            _resources.Add(new Dictionary<string, object>
            {
                { "resourceId", id },
                { "name", Str(request, "name") == "" ? Path.GetFileNameWithoutExtension(fileName) : Str(request, "name") },
                { "type", Str(request, "type") }, { "mime", Path.GetExtension(fileName) }, { "owner", user }
            });
            return Answer(context.Response, new Dictionary<string, object>());
        }

        /// <summary>Sends a resource's file, with the JSON answer in the X-Response header.</summary>
        private int Download(HttpListenerResponse response, Dictionary<string, object> request)
        {
            var resource = _resources.FirstOrDefault(r => Str(r, "resourceId") == Str(request, "resourceId"));
            if (resource == null) return Answer(response, 404, "no such resource");
            var content = Content(resource);
            response.ContentType = "application/octet-stream";
            response.Headers["X-Response"] = "{\"statusCode\":200}";
            response.ContentLength64 = content.Length;
            response.OutputStream.Write(content, 0, content.Length);
            return 200;
        }

        /// <summary>The user whose token signed the request, or null when the token or the signature is wrong.</summary>
        private string SignedUser(Dictionary<string, object> request)
        {
            string user;
            var token = Str(request, "tokenId");
            if (!_tokens.TryGetValue(token, out user)) return null;
            var signature = Md5(token + Str(request, "timeStamp") + Str(request, "appName") + _signKey);
            return signature == Str(request, "signature") ? user : null;
        }

        private byte[] Content(Dictionary<string, object> resource)
        {
            byte[] file;
            return _files.TryGetValue(Str(resource, "resourceId"), out file) ? file : Encoding.UTF8.GetBytes(Str(resource, "content"));
        }

        private IEnumerable<Dictionary<string, object>> List(string key)
        {
            object list;
            return _data.TryGetValue(key, out list) ? ((object[])list).Cast<Dictionary<string, object>>() : Enumerable.Empty<Dictionary<string, object>>();
        }

        private int Answer(HttpListenerResponse response, int statusCode, string message)
        {
            return Answer(response, new Dictionary<string, object> { { "errorMessage", message } }, statusCode);
        }

        private int Answer(HttpListenerResponse response, Dictionary<string, object> answer, int statusCode = 200)
        {
            answer["statusCode"] = statusCode;
            var bytes = Encoding.UTF8.GetBytes(_json.Serialize(answer));
            response.ContentType = "application/json;charset=utf-8";
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            return statusCode;
        }

        /// <summary>The parts of a multipart/form-data body: field name to (file name, content).</summary>
        private static Dictionary<string, KeyValuePair<string, byte[]>> ReadParts(byte[] body, string boundary)
        {
            var parts = new Dictionary<string, KeyValuePair<string, byte[]>>();
            var marker = Encoding.ASCII.GetBytes("--" + boundary);
            var start = IndexOf(body, marker, 0);
            while (start >= 0)
            {
                var headerStart = start + marker.Length + 2;
                var next = IndexOf(body, marker, headerStart);
                var headerEnd = IndexOf(body, Encoding.ASCII.GetBytes("\r\n\r\n"), headerStart);
                if (next < 0 || headerEnd < 0 || headerEnd > next) break;
                var headers = Encoding.UTF8.GetString(body, headerStart, headerEnd - headerStart);
                var content = new byte[next - 2 - (headerEnd + 4)];
                Array.Copy(body, headerEnd + 4, content, 0, content.Length);
                var name = Regex.Match(headers, "[; ]name=\"([^\"]*)\"").Groups[1].Value;
                var fileName = Regex.Match(headers, "filename=\"([^\"]*)\"").Groups[1].Value;
                parts[name] = new KeyValuePair<string, byte[]>(fileName, content);
                start = next;
            }
            return parts;
        }

        private static int IndexOf(byte[] data, byte[] pattern, int from)
        {
            for (var i = from; i <= data.Length - pattern.Length; i++)
            {
                var j = 0;
                while (j < pattern.Length && data[i + j] == pattern[j]) j++;
                if (j == pattern.Length) return i;
            }
            return -1;
        }

        private static string Str(Dictionary<string, object> values, string key)
        {
            object value;
            return values.TryGetValue(key, out value) && value != null ? value.ToString() : "";
        }

        private static int Number(Dictionary<string, object> values, string key)
        {
            int number;
            return int.TryParse(Str(values, key), out number) ? number : 0;
        }

        private static int ToInt(string binary)
        {
            return binary == "" ? 0 : Convert.ToInt32(binary, 2);
        }

        private static string Md5(string text)
        {
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(b => b.ToString("x2")));
        }
    }
}
