/*
 * Describes the POST body for downloading one cloud resource, which sends the resource id and the
 * resource type as an integer code.
 */
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;

namespace Sytazo.SEP.Foundation.CloudResource.Request_
{
    [Reqeust(CloudResourceApis.DownloadResource, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class DownloadResourceRequest : DownloadFileRequest
    {
        /// <summary>
        /// 获取或设置资源编号
        /// </summary>
        [DataMember(Name = "resourceId")]
        public string Id { get; set; }

        /// <summary>
        /// Type is a view over TypeCode, cast straight to and from int; unlike GetResourcesRequest,
        /// no binary digit string is involved.
        /// </summary>
        public ResourceType Type
        {
            get { return (ResourceType)TypeCode; }
            set { TypeCode = (int) value; }
        }

        /// <summary>
        /// 获取或设置资源类型，由枚举ResourceType转换为Code后得到
        /// </summary>
        [DataMember(Name = "type")]
        public int TypeCode { get; set; }

        internal DownloadResourceRequest()
        {
        }

        public DownloadResourceRequest(string resourceId,ResourceType type)
        {
            // Setting Type writes TypeCode, which is the member that is actually serialized.
            Id = resourceId;
            Type = type;
        }
    }
}
