/*
 * Builds the login call. The attributes post it as JSON to the login API under the shared cloud
 * resource prefix, and the constructor fills userId and a hashed password.
 */
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.CloudResource;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.Account
{
    [Reqeust(LoginApi, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class LoginReqeust : JsonRequest
    {
        /// <summary>
        /// 登录接口
        /// </summary>
        public const string LoginApi = "sep/login";

        /// <summary>
        /// 获取或设置帐号
        /// </summary>
        [DataMember(Name = "userId")]
        public string UserId { get; set; }

        /// <summary>
        /// 获取或设置密码（MD5 32位）
        /// </summary>
        [DataMember(Name = "password")]
        public string Password { get; set; }

        /// <param name="userId">帐号</param>
        /// <param name="password">密码</param>
        /// <param name="autoEncrypt">为true时password为明文，由CryptoHelper.Encrypt32加密；否则已加密</param>
        public LoginReqeust(string userId, string password, bool autoEncrypt = true)
        {
            UserId = userId;
            // Pass autoEncrypt false only for a password already hashed, as UserInfo and
            // LoginCache keep it; hashing it twice gives a different value.
            Password = autoEncrypt ? CryptoHelper.Encrypt32(password) : password;
        }
    }
}
