/*
 * Data contracts for the category items the metadata call returns; the subclasses add no members
 * and only give each category its own type. Requests use an item's Value, as the example passes
 * ResourceStages[0].Value for the chapter tree.
 */
using System.Runtime.Serialization;

namespace Sytazo.SEP.Foundation.CloudResource.Models_
{
    /// <summary>
    /// 资源分类项（阶段、年级、科目、版本、章节）
    /// </summary>
    [DataContract]
    public abstract class ResourceInfo
    {
        [DataMember(Name = "id")]
        public string Id { get; set; }

        [DataMember(Name = "name")]
        public string Name { get; set; }

        /// <summary>
        /// 请求中使用的值
        /// </summary>
        [DataMember(Name = "value")]
        public string Value { get; set; }
    }

    [DataContract]
    public class ResourceStageInfo : ResourceInfo
    {
    }

    [DataContract]
    public class ResourceGradeInfo : ResourceInfo
    {
    }

    [DataContract]
    public class ResourceSubjectInfo : ResourceInfo
    {
    }

    [DataContract]
    public class ResourceVersionInfo : ResourceInfo
    {
    }

    [DataContract]
    public class ResourceChapterInfo : ResourceInfo
    {
    }
}
