/*
 * Holds the stage, subject and edition filters for fetching category metadata, and defines value
 * equality so CloudResourceService can skip a request identical to its last one.
 */
using System;
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;

namespace Sytazo.SEP.Foundation.CloudResource.Request_
{
    [Reqeust(CloudResourceApis.GetMetadata, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class GetMetadataRequest : Common_.BasicPostRequest, IEquatable<GetMetadataRequest>
    {
        /// <summary>
        ///  获取或设置资源(阶段)    Stage.Value
        ///  </summary>
        [DataMember(Name = "stage")]
        public string Stage { get; set; }

        /// <summary>
        /// 获取或设置资源(科目)    Subject.Value
        /// </summary>
        [DataMember(Name = "subject")]
        public string Subject { get; set; }

        /// <summary>
        /// 获取或设置资源（版本）  Edition.Value
        /// </summary>
        [DataMember(Name = "version")]
        public string Version { get; set; }

        /// <summary>
        /// 获取或设置API版本号
        /// </summary>
        [DataMember(Name = "pversion")]
        public string RequestVersion { get; set; }

        public GetMetadataRequest()
        {
            // The three filters default to empty strings, so two fresh requests with no filters
            // set compare equal.
            Stage = string.Empty;
            Subject = string.Empty;
            Version = string.Empty;
            RequestVersion="1.1";
        }

        #region Equals
        /// <summary>
        /// Compares only Stage, Subject and Version with ordinal string comparison; RequestVersion
        /// is ignored, so requests that differ only in pversion count as the same.
        /// </summary>
        public bool Equals(GetMetadataRequest other)
        {
            return other != null
                && string.Equals(other.Stage, Stage)
                && string.Equals(other.Subject, Subject)
                && string.Equals(other.Version, Version);
        }

        public override bool Equals(object obj)
        {
            return (obj is GetMetadataRequest) && Equals((GetMetadataRequest)obj);
        }

        public override int GetHashCode()
        {
            // Hashes the joined filters, so equal requests always give equal hashes, though
            // "ab"+"c" and "a"+"bc" collide.
            return (Stage + Subject + Version).GetHashCode();
        }
        #endregion
    }
}
