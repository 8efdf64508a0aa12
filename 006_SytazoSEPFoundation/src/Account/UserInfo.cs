/*
 * Plain holder of the logged-in user's details; the tests compare Password with
 * CryptoHelper.Encrypt32 of the typed password.
 */
namespace Sytazo.SEP.Foundation.Account
{
    /// <summary>
    /// 当前登录的用户信息
    /// </summary>
    public class UserInfo
    {
        public string UserId { get; set; }

        public string UserName { get; set; }

        /// <summary>
        /// 加密后的密码
        /// </summary>
        public string Password { get; set; }

        public string UserPhoto { get; set; }
    }
}
