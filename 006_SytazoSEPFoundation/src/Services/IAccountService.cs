/*
 * Login contract resolved through the service locator. Login may show the exported
 * ILoginUIProvider dialog, SingleLogin logs in directly, and LoadCache restores a login remembered
 * in Cache; UserLogined and UserLogout report the changes.
 */
using System;
using Sytazo.SEP.Foundation.Account;
using Sytazo.SEP.Foundation.Cache;

namespace Sytazo.SEP.Foundation.Services
{
    public interface IAccountService
    {
        LoginCache Cache { get; }

        string WebAddress { get; }

        string TokenId { get; }

        bool IsLogged { get; set; }

        Account.UserInfo CurrentUser { get; }

        bool TryGetUserCache(string userId, out UserCache userCache);

        void LoadCache();

        bool Login(object owner = null);

        bool SingleLogin(string userId, string password, bool autoEncrypt = true);

        LoginResponse Login(LoginReqeust reqeust);

        void Logout();

        event EventHandler UserLogined;

        event EventHandler UserLogout;
    }
}
