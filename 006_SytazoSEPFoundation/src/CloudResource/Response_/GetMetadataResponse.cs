/*
 * Shapes the category metadata reply: four lists of stages, grades, subjects and versions nested
 * under "category". CloudResourceService copies these lists into its Resource* properties when the
 * call succeeds.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.CloudResource.Models_;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.CloudResource.Response_
{
    [DataContract]
    public class GetMetadataResponse : BasicResponse
    {
        /// <summary>
        /// Null in the response that LoadMetadata builds itself when a request matches the previous
        /// one, so callers must then read the service's cached lists.
        /// </summary>
        [DataMember(Name = "category")]
       public MetadataInfo Metadata { get; set; }
    }

    [DataContract]
    public class MetadataInfo
    {
        /// <summary>
        /// 资源(阶段)列表
        /// </summary>
        [DataMember(Name = "stages")]
        public IList<ResourceStageInfo> Stages { get; set; }

        /// <summary>
        /// 资源(年级)列表
        /// </summary>
        [DataMember(Name = "grades")]
        public IList<ResourceGradeInfo> Grades { get; set; }

        /// <summary>
        /// 资源(学科)列表
        /// </summary>
        [DataMember(Name = "subjects")]
        public IList<ResourceSubjectInfo> Subjects { get; set; }

        /// <summary>
        /// 资源(版本)列表
        /// </summary>
        [DataMember(Name = "versions")]
        public IList<ResourceVersionInfo> Versions { get; set; }
    }
}
