/*
 * Manages the logged-in account: it posts login requests, keeps the returned token that request
 * signing reads, holds the current user, and mirrors login state into a LoginCache so LoadCache
 * can log in again later. Interactive Login shows the login dialog and only then writes the cache
 * and raises UserLogined, while Logout clears the user and the cache and raises UserLogout. Every
 * request it sends goes to the cached site address.
 */
using System;
using System.ComponentModel.Composition;
using Sytazo.Pipe.Http;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.Account;
using Sytazo.SEP.Foundation.Cache;
using Sytazo.UserInfo;

namespace Sytazo.SEP.Foundation.Services
{
    [Export(typeof(IAccountService))]
    [PartCreationPolicy(CreationPolicy.Shared)]
    public class AccountService : HttpPipe, IAccountService
    {
        /// <summary>
        /// 登录超时时间
        /// </summary>
        private const int LoginTimeOut = 5000;
        /// <summary>
        /// HTTP协议前缀
        /// </summary>
        private const string HttpPrefix = "http://";

        public LoginCache Cache { get; internal set; }

        /// <summary>
        /// 指定站点地址，用于获取站点上的云资源
        /// </summary>
        public string WebAddress
        {
            get
            {
                var webAddress = Cache.WebAddress;
                if (!webAddress.StartsWith(HttpPrefix))
                    webAddress = HttpPrefix + webAddress;
                return webAddress;
            }
        }

        /// <summary>
        /// Set from every login response, whether it succeeded or not; SignatureRequestExtension
        /// reads it through SEPService to sign cloud resource requests.
        /// </summary>
        public string TokenId { get; internal set; }

        /// <summary>
        /// 是否已登录状态
        /// </summary>
        public bool IsLogged { get; set; }

        /// <summary>
        /// 当前登录的用户信息
        /// </summary>
        public Account.UserInfo CurrentUser { get; internal set; }

        public AccountService()
        {
            IsLogged = false;
            CurrentUser = new Account.UserInfo();
            Cache = new LoginCache("login.cache");
        }

        public bool TryGetUserCache(string userId, out UserCache userCache)
        {
            // Only users listed in the login cache get a UserCache; any other id gives null and
            // false.
            if (!Cache.UserList.Contains(userId))
            {
                userCache = null;
                return false;
            }

            userCache = new UserCache(userId);
            return true;
        }

        /// <summary>
        /// 初始化
        /// </summary>
        public void LoadCache()
        {
            if (Cache.IsLogged)
            {
                // Logs in with LastUser, which SingleLogin writes, and the cached password, which
                // in SingleLogin comes from the request's Password value; autoEncrypt is passed as
                // false for it.
                SingleLogin(Cache.LastUser, Cache.LoggedPassword,false);
            }
        }

        /// <summary>
        /// 打开登录界面进行登录,只触发UserLogined事件
        /// </summary>
        /// <returns>返回登录是否成功的状态</returns>
        public bool Login(object owner = null)
        {
            if (IsLogged) return true;
            InfoCollectionService.Record("CloudResource_TryLogin");
            // The result is read from IsLogged after this call, so the dialog must set IsLogged on
            // this instance for Login to succeed.
            SEPService.LoginUIProvider.ShowDialog(this, owner);
            if (!IsLogged) return IsLogged;

            // Only this interactive path marks the cache as logged in, storing the user id and the
            // password held in CurrentUser for LoadCache to reuse.
            Cache.IsLogged = true;
            Cache.LoggedUser = CurrentUser.UserId;
            Cache.LoggedPassword = CurrentUser.Password;

            OnLogined();

            return IsLogged;
        }

        public void OnLogined()
        {
            // If a handler throws, the exception still propagates, but the finally block records
            // the login event first.
            try
            {
                if (UserLogined != null) UserLogined(this, EventArgs.Empty);
            }
            finally
            {
                InfoCollectionService.Record("CloudResource_Logined");
            }
        }

        /// <summary>
        /// 根据帐号和密码进行登录
        /// </summary>
        /// <param name="userId"> </param>
        /// <param name="password"> </param>
        /// <param name="autoEncrypt"></param>
        /// <returns>返回登录是否成功的状态</returns>
        public bool SingleLogin(string userId, string password, bool autoEncrypt = true)
        {
            if (IsLogged) return true;
            //发起登录认证
            var request = new LoginReqeust(userId, password, autoEncrypt);

            var response = SEPService.AccountService.Login(request);
            IsLogged = response.Succeed;

            if (IsLogged)
            {
                Cache.LastUser = userId;

                CurrentUser.UserName = response.UserName;
                CurrentUser.UserId = userId;
                // Keeps request.Password rather than the raw argument; this is the value Login
                // caches and LoadCache later resends.
                CurrentUser.Password = request.Password;
                CurrentUser.UserPhoto = response.UserPhoto;
                OnLogined();
            }
            return IsLogged;
        }

        /// <summary>
        /// 使用账户进行登录
        /// </summary>
        /// <param name="reqeust"></param>
        /// <returns></returns>
        public LoginResponse Login(LoginReqeust reqeust)
        {
            // Caps the login call with LoginTimeOut; the post is synchronous, so the caller waits
            // for the reply.
            reqeust.TimeOut = LoginTimeOut;
            var response = base.PostSync<LoginReqeust, LoginResponse>(reqeust);
            TokenId = response.TokenId;
            return response;
        }

        public void Logout()
        {
            // A new empty UserInfo replaces the old one, so no earlier user's details stay
            // reachable through CurrentUser.
            CurrentUser = new Account.UserInfo();
            IsLogged = false;
            Cache.IsLogged = false;
            Cache.LoggedUser = string.Empty;
            Cache.LoggedPassword = string.Empty;
            if (UserLogout != null) UserLogout(this, EventArgs.Empty);
        }

        protected override void PreRequest(RequestBase request)
        {
            // Sends every request from this pipe to WebAddress; unlike CloudResourceService, it
            // does not sign them.
            request.Host = WebAddress;
        }

        /// <summary>
        /// 登录后触发，并非在每次查询云资源时触发
        /// </summary>
        public event EventHandler UserLogined;

        /// <summary>
        /// 退出登录时触发
        /// </summary>
        public event EventHandler UserLogout;
    }
}
