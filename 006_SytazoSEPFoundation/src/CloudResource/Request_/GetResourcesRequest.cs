/*
 * Builds the two query bodies used by CloudResourceService: a paged resource list filtered by
 * type, range, catalogue fields, keywords and software, and a chapter tree lookup by stage, grade,
 * subject and version. Type and Range are held as enums but sent as strings of binary digits
 * through BinaryUtility. The private setters on the code properties let deserialization turn those
 * strings back into the enums.
 */
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.CloudResource.Response_;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.CloudResource.Request_
{
    [Reqeust(CloudResourceApis.GetResources, ReqeustType.Post,ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class GetResourcesRequest : Common_.BasicPostRequest
    {
        /// <summary>
        /// 获取或设置资源的类型，用户和系统资源都是用过在同一个URL地址获取
        /// </summary>
        [DataMember(Name = "type")]
        public string TypeCode
        {
            get
            {
                // Encodes the enum's integer value in base two, so a value of 6 becomes "110";
                // zero or below becomes "0".
                return BinaryUtility.ConvertIntToBinaryString((int)Type);
            }
            private set
            {
                // Reverse of the getter: any character other than '1' counts as a zero digit, so
                // "1x1" decodes to 5.
                Type = (ResourceType)BinaryUtility.ConvertBinaryStringToInt(value);
            }
        }

        /// <summary>
        /// Set only by the constructor or through TypeCode, so the enum and its serialized string
        /// always agree.
        /// </summary>
        public ResourceType Type { get; private set; }

        /// <summary>
        /// 获取或设置资源的范围，公共资源和个人资源服务器通过获取接口获取
        /// </summary>
        [DataMember(Name = "range")]
        public string RangeCode
        {
            get
            {
                // Same base two encoding as TypeCode, applied to the range enum.
                return BinaryUtility.ConvertIntToBinaryString((int)Range);
            }
            private set
            {
                Range = (ResourceRange)BinaryUtility.ConvertBinaryStringToInt(value);
            }
        }

        /// <summary>
        /// 获取或设置资源的范围
        /// </summary>
        public ResourceRange Range { get; private set; }

        /// <summary>
        /// 获取或设置执行查询请求的结果，用来分页
        /// </summary>
        [DataMember(Name = "pageNum")]
        public int PageNumber { get; set; }

        /// <summary>
        /// 获取或设置执行查询时每页最多显示的资源数目
        /// </summary>
        [DataMember(Name = "pageSize")]
        public int PageSize { get; set; }

        /// <summary>
        /// 获取或设置用来做关键字搜索过滤
        /// </summary>
        [DataMember(Name = "keywords")]
        public string KeyWords { get; set; }

        /// <summary>
        /// 获取或设置阶段的ID或者Value
        /// </summary>
        [DataMember(Name = "stage")]
        public string Stage { get; set; }

        /// <summary>
        /// 获取或设置年级的ID或者Value
        /// </summary>
        [DataMember(Name = "grade")]
        public string Grade { get; set; }

        /// <summary>
        /// 获取或设置科目的ID或者Value
        /// </summary>
        [DataMember(Name = "subject")]
        public string Subject { get; set; }

        /// <summary>
        /// 获取或设置版本的ID或者Value
        /// </summary>
        [DataMember(Name = "version")]
        public string Version { get; set; }

        /// <summary>
        /// 获取或设置学期的ID或者Value
        /// </summary>
        [DataMember(Name = "term")]
        public string Term { get; set; }

        /// <summary>
        /// 获取或设置章节ID或者Value
        /// </summary>
        [DataMember(Name = "tree")]
        public string Chapter { get; set; }


        /// <summary>
        /// 获取或设置软件的类型
        /// </summary>
        [DataMember(Name = "soft")]
        public string Soft { get; set; }

        /// <summary>
        /// Only type and range are required; paging defaults to page 1 with 20 items, and every
        /// other filter stays null until the caller sets it.
        /// </summary>
        public GetResourcesRequest(ResourceType type, ResourceRange range, int pageNumber = 1, int pageSize = 20)
        {
            Type = type;
            Range = range;
            PageNumber = pageNumber;
            // PageSize caps the items per page; ResourceCollection reports the server's own
            // PageSize, TotalPages and TotalCount back.
            PageSize = pageSize;
        }
    }

    /// <summary>
    /// Asks for the chapter tree of one stage, grade, subject and version combination;
    /// CloudResourceService returns the reply as a GetResourceChapterResponse.
    /// </summary>
    [Reqeust(CloudResourceApis.GetResourceChapter, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class GetResourceChapterRequest : Common_.BasicPostRequest
    {
        /// <summary>
        /// 获取或设置阶段的ID或者Value
        /// </summary>
        [DataMember(Name = "stage")]
        public string Stage { get; set; }

        /// <summary>
        /// 获取或设置年级的ID或者Value
        /// </summary>
        [DataMember(Name = "grade")]
        public string Grade { get; set; }

        /// <summary>
        /// 获取或设置科目的ID或者Value
        /// </summary>
        [DataMember(Name = "subject")]
        public string Subject { get; set; }

        /// <summary>
        /// 获取或设置版本的ID或者Value
        /// </summary>
        [DataMember(Name = "version")]
        public string Version { get; set; }

        /// <summary>
        /// Stores the four arguments as given, without checks.
        /// </summary>
        public GetResourceChapterRequest(string stageValue,string gradeValue,string subjectValue,string versionValue)
        {
            this.Stage = stageValue;
            this.Grade = gradeValue;
            this.Subject = subjectValue;
            this.Version = versionValue;
        }
    }
}
