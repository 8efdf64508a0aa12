// Stand-in for HttpPipe of the Sytazo.Pipe.Http library: sends a request's DataContract JSON to
// Host + ApiPrefix + Api (from its Reqeust attribute) and reads the answer back into the response type.
// A site that can't be reached, or an answer that can't be read, gives a new response that did not succeed.
using System;
using System.IO;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Text;
using Sytazo.Pipe.Http.Request;
using Sytazo.Pipe.Http.Response;

namespace Sytazo.Pipe.Http
{
    public abstract class HttpPipe
    {
        /// <summary>Header that carries the JSON answer when the body is a downloaded file.</summary>
        public const string ResponseHeader = "X-Response";

        /// <summary>Called before each request is sent, e.g. to set its Host or sign it.</summary>
        protected virtual void PreRequest(RequestBase request)
        {
        }

        /// <summary>Posts the request and returns its answer (this stand-in waits for it, as PostSync does).</summary>
        public TResponse Post<TRequest, TResponse>(TRequest request)
            where TRequest : JsonRequest
            where TResponse : JsonResponse, new()
        {
            return PostSync<TRequest, TResponse>(request);
        }

        public TResponse PostSync<TRequest, TResponse>(TRequest request)
            where TRequest : JsonRequest
            where TResponse : JsonResponse, new()
        {
            return Send<TResponse>(request, http => WriteJson(http, request), ReadJson<TResponse>);
        }

        public TResponse UploadFile<TRequest, TResponse>(TRequest request)
            where TRequest : UploadFileRequest
            where TResponse : JsonResponse, new()
        {
            return Send<TResponse>(request, http =>
            {
                var boundary = "----" + Guid.NewGuid().ToString("N");
                http.ContentType = "multipart/form-data; boundary=" + boundary;
                using (var stream = http.GetRequestStream())
                {
                    WriteText(stream, "--" + boundary + "\r\nContent-Disposition: form-data; name=\"data\"\r\n" +
                                      "Content-Type: application/json\r\n\r\n");
                    var data = ToJson(request);
                    stream.Write(data, 0, data.Length);
                    WriteText(stream, "\r\n--" + boundary + "\r\nContent-Disposition: form-data; name=\"file\"; filename=\"" +
                                      Path.GetFileName(request.FilePath) + "\"\r\nContent-Type: application/octet-stream\r\n\r\n");
                    using (var file = File.OpenRead(request.FilePath)) file.CopyTo(stream);
                    WriteText(stream, "\r\n--" + boundary + "--\r\n");
                }
            }, ReadJson<TResponse>);
        }

        public TResponse DownloadFile<TRequest, TResponse>(TRequest request)
            where TRequest : DownloadFileRequest
            where TResponse : JsonResponse, new()
        {
            return Send<TResponse>(request, http => WriteJson(http, request), answer =>
            {
                if (IsJson(answer)) return ReadJson<TResponse>(answer);
                using (var file = File.Create(request.SavePath))
                using (var stream = answer.GetResponseStream()) stream.CopyTo(file);
                var header = answer.Headers[ResponseHeader];
                var response = header == null ? new TResponse() : FromJson<TResponse>(Encoding.UTF8.GetBytes(header));
                response.Received = true;
                return response;
            });
        }

        private TResponse Send<TResponse>(RequestBase request, Action<HttpWebRequest> write, Func<HttpWebResponse, TResponse> read)
            where TResponse : JsonResponse, new()
        {
            try
            {
                PreRequest(request);
                var attribute = (ReqeustAttribute)Attribute.GetCustomAttribute(request.GetType(), typeof(ReqeustAttribute));
                var http = (HttpWebRequest)WebRequest.Create(request.Host.TrimEnd('/') + attribute.ApiPrefix + attribute.Api);
                http.Method = attribute.Type == ReqeustType.Post ? "POST" : "GET";
                http.Timeout = request.TimeOut;
                if (attribute.Type == ReqeustType.Post) write(http);
                using (var answer = (HttpWebResponse)http.GetResponse()) return read(answer);
            }
            catch (Exception e)
            {
                System.Diagnostics.Trace.WriteLine("HttpPipe: " + e.Message);
                return new TResponse();
            }
        }

        private static void WriteJson(HttpWebRequest http, JsonRequest request)
        {
            http.ContentType = request.ContentType;
            var body = ToJson(request);
            using (var stream = http.GetRequestStream()) stream.Write(body, 0, body.Length);
        }

        private static TResponse ReadJson<TResponse>(HttpWebResponse answer) where TResponse : JsonResponse
        {
            using (var stream = answer.GetResponseStream())
            using (var memory = new MemoryStream())
            {
                stream.CopyTo(memory);
                var response = FromJson<TResponse>(memory.ToArray());
                response.Received = true;
                return response;
            }
        }

        private static bool IsJson(HttpWebResponse answer)
        {
            return (answer.ContentType ?? string.Empty).StartsWith("application/json", StringComparison.OrdinalIgnoreCase);
        }

        private static byte[] ToJson(object value)
        {
            using (var memory = new MemoryStream())
            {
                new DataContractJsonSerializer(value.GetType()).WriteObject(memory, value);
                return memory.ToArray();
            }
        }

        private static T FromJson<T>(byte[] data)
        {
            using (var memory = new MemoryStream(data))
                return (T)new DataContractJsonSerializer(typeof(T)).ReadObject(memory);
        }

        private static void WriteText(Stream stream, string text)
        {
            var bytes = Encoding.UTF8.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }
    }
}
