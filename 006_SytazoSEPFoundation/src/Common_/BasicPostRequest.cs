using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;

namespace Sytazo.SEP.Foundation.Common_
{
    [DataContract]
    public class BasicPostRequest : JsonRequest, ISignatureRequest
    {
        /// <summary>
        /// Gets the type of the content.
        /// </summary>
        /// <value>The type of the content.</value>
        public override string ContentType
        {
            get { return "application/x-www-form-urlencoded;charset=utf-8"; }
        }

        /// <summary>
        /// 获取或设置TokenId
        /// </summary>
        [DataMember(Name = "tokenId")]
        public string TokenId { get; set; }

        /// <summary>
        /// 获取或设置请求时间戳
        /// </summary>
        [DataMember(Name = "timeStamp")]
        public string TimeStamp { get; set; }

        /// <summary>
        /// 获取或设置请求的APP名称
        /// </summary>
        [DataMember(Name = "appName")]
        public string AppName { get; set; }

        /// <summary>
        /// 获取或设置请求签名
        /// </summary>
        [DataMember(Name = "signature")]
        public string Signature { get; set; }
    }
}
