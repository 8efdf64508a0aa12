/*
 * Request for the teaching progress list; it carries only the common signed fields plus pversion,
 * which the constructor fixes at "1.1". CloudResourceService sends a new one on each load.
 */
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.CloudResource.Response_;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.CloudResource.Request_
{
    [Reqeust(CloudResourceApis.GetTeachingProcess, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class GetTeachingProcessRequest:BasicPostRequest
    {
        /// <summary>
        /// 请求API版本号
        /// </summary>
        [DataMember(Name = "pversion")]
        public string RequestVersion { get; set; }

        public GetTeachingProcessRequest()
        {
            RequestVersion = "1.1";
        }
    }
}
