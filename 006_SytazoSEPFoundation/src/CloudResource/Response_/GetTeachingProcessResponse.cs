/*
 * Shapes the teaching progress reply: a list of entries, each pairing a stage, grade, subject,
 * version and chapter. CloudResourceService loads it before the first metadata request and keeps
 * an empty list when the call fails.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.CloudResource.Models_;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.CloudResource.Response_
{
    [DataContract]
    public class GetTeachingProcessResponse:BasicResponse
    {
        /// <summary>
        /// 获取或设置教学进度
        /// </summary>
        [DataMember(Name = "process")]
        public IList<TeachingProcessItem> Items { get; set; }

        public GetTeachingProcessResponse()
        {
            // Empty by default, so a response built without data still exposes a list.
            Items = new List<TeachingProcessItem>();
        }
    }

    [DataContract]
    public class TeachingProcessItem
    {
        /// <summary>
        /// 获取或设置阶段
        /// </summary>
        [DataMember(Name = "stage")]
        public ResourceStageInfo Stage { get; set; }

        /// <summary>
        /// 获取或设置年级
        /// </summary>
        [DataMember(Name = "grade")]
        public ResourceGradeInfo Grade { get; set; }

        /// <summary>
        /// 获取或设置科目
        /// </summary>
        [DataMember(Name = "subject")]
        public ResourceSubjectInfo Subject { get; set; }

        /// <summary>
        /// 获取或设置版本
        /// </summary>
        [DataMember(Name = "version")]
        public ResourceVersionInfo Version { get; set; }

        /// <summary>
        /// 获取或设置章节
        /// </summary>
        [DataMember(Name = "tree")]
        public ResourceChapterInfo Chapter { get; set; }

        public override string ToString()
        {
            // Joins the version, stage, grade and subject names in that order; all four must be
            // non-null, and Chapter plays no part.
            return Version.Name + Stage.Name + Grade.Name + Subject.Name;
        }

        public override int GetHashCode()
        {
            // The hash follows the joined names, so two entries that differ only in chapter hash
            // the same.
            return ToString().GetHashCode();
        }
    }
}
