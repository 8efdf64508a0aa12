// Stand-in for the requests of the Sytazo.Pipe.Http library (namespace Sytazo.Pipe.Http.Request),
// written from its callers in 006_SytazoSEPFoundation.
using System;
using System.Runtime.Serialization;

namespace Sytazo.Pipe.Http.Request
{
    public enum ReqeustType
    {
        Get,
        Post
    }

    /// <summary>Names the API a request class goes to: Host + ApiPrefix + Api.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class ReqeustAttribute : Attribute
    {
        public string Api { get; private set; }
        public ReqeustType Type { get; private set; }
        public string ApiPrefix { get; set; }

        public ReqeustAttribute(string api, ReqeustType type)
        {
            Api = api;
            Type = type;
            ApiPrefix = "/";
        }
    }

    [DataContract]
    public abstract class RequestBase
    {
        /// <summary>Address of the site, e.g. http://127.0.0.1:8080</summary>
        public string Host { get; set; }

        /// <summary>Time-out in milliseconds.</summary>
        public int TimeOut { get; set; }

        protected RequestBase()
        {
            TimeOut = 30000;
        }
    }

    /// <summary>A request whose DataContract JSON is posted as the body.</summary>
    [DataContract]
    public class JsonRequest : RequestBase
    {
        public virtual string ContentType
        {
            get { return "application/json;charset=utf-8"; }
        }
    }

    /// <summary>A JSON request whose answer is a file, saved to SavePath.</summary>
    [DataContract]
    public class DownloadFileRequest : JsonRequest
    {
        public string SavePath { get; set; }
    }

    /// <summary>A request sent as multipart/form-data: its JSON as the field "data", the file at FilePath as "file".</summary>
    [DataContract]
    public class UploadFileRequest : RequestBase
    {
        public string FilePath { get; set; }
    }
}
