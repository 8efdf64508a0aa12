/*
 * Read-only record of an account that logged in on this machine, as TryGetUserCache hands it out.
 */
namespace Sytazo.SEP.Foundation.Cache
{
    /// <summary>
    /// 在本机登录过的用户的缓存
    /// </summary>
    public class UserCache
    {
        public string UserId { get; private set; }

        public UserCache(string userId)
        {
            UserId = userId;
        }
    }
}
