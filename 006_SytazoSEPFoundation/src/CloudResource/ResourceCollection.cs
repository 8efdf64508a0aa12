/*
 * One page of resource list results, read from the "page" member of GetResourcesResponse, with
 * totals for paging through the rest.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Sytazo.SEP.Foundation.CloudResource
{
    [DataContract]
    public class ResourceCollection
    {
        /// <summary>
        /// 获取或设置资源总数
        /// </summary>
        [DataMember(Name = "totalCount")]
        public long TotalCount { get; set; }

        /// <summary>
        /// 获取或设置资源总页数
        /// </summary>
        [DataMember(Name = "totalPages")]
        public long TotalPages { get; set; }

        /// <summary>
        /// 获取或设置每页显示的资源数量
        /// </summary>
        [DataMember(Name = "pageSize")]
        public long PageSize { get; set; }
    
        /// <summary>
        /// 获取或设置资源列表
        /// </summary>
        [DataMember(Name = "result")]
        public List<ResourceItem> Items { get; set; }

        public ResourceCollection()
        {
            // Starts with an empty list, so code reading Items on a newly constructed object does
            // not see null.
            Items = new List<ResourceItem>();
        }
    }
}
