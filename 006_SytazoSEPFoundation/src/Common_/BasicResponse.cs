/*
 * Common reply envelope with a status code and an error message, where success is decided by the
 * code alone.
 */
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Response;

namespace Sytazo.SEP.Foundation.Common_
{
    [DataContract]
    public class BasicResponse : JsonResponse
    {
        /// <summary>
        /// 获取或设置响应状态码
        /// </summary>
        [DataMember(Name = "statusCode")]
        public ResponseCode StatusCode { get; set; }

        /// <summary>
        /// 获取或设置错误消息
        /// </summary>
        [DataMember(Name = "errorMessage")]
        public string ErrorMessage { get; set; }

        /// <summary>
        /// 表示此次响应是否成功
        /// </summary>
        public override bool Succeed
        {
            // Any code other than ResponseCode.OK counts as failure, even when ErrorMessage is
            // empty.
            get { return StatusCode == ResponseCode.OK; }
        }
    }
}
