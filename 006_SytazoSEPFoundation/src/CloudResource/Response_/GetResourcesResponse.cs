/*
 * Resource list reply; the page of items and the paging totals arrive under "page" as a
 * ResourceCollection.
 */
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.CloudResource.Response_
{
    [DataContract]
    public class GetResourcesResponse : BasicResponse
    {
        /// <summary>
        /// 获取或设置请求的云资源详情
        /// </summary>
        [DataMember(Name = "page")]
        public ResourceCollection Resources { get; set; }
    }
}
