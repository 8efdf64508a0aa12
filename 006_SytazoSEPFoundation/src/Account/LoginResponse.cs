/*
 * The login answer: besides BasicResponse's status it carries the token that later requests are
 * signed with, and the user's display name and photo URL.
 */
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.Account
{
    [DataContract]
    public class LoginResponse : BasicResponse
    {
        /// <summary>
        /// 获取或设置登录后用于签名的TokenId
        /// </summary>
        [DataMember(Name = "tokenId")]
        public string TokenId { get; set; }

        [DataMember(Name = "userName")]
        public string UserName { get; set; }

        /// <summary>
        /// 获取或设置用户头像URL
        /// </summary>
        [DataMember(Name = "userPhoto")]
        public string UserPhoto { get; set; }
    }
}
