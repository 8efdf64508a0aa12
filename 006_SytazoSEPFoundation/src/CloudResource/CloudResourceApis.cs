/*
 * Holds the service path prefix and the relative endpoint paths that the request classes pass to
 * their Reqeust attributes, one constant per cloud resource operation.
 */
namespace Sytazo.SEP.Foundation.CloudResource
{
    class CloudResourceApis
    {
        public const string Prefix = "/iclass/ws/";
        public const string GetTeachingProcess = "sep/findTeachingProcess";
        public const string GetResources = "sep/resource/list";
        public const string UploadResource = "sep/resource/create";
        public const string DownloadResource = "sep/resource/download";
        public const string GetMetadata = "sep/category";
        public const string GetResourceChapter = "sep/tree";
    }
}
