/*
 * Keeps the login state in a JSON file. The constructor copies a saved file into the fields, and
 * each property setter rewrites the whole file at once. _fileName is assigned only after loading,
 * so loading writes nothing, and Save does nothing while it is null.
 */
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.Cache
{
    /// <summary>
    /// 登录缓存，每次修改后保存到指定文件（JSON）
    /// </summary>
    [DataContract]
    public class LoginCache
    {
        private string _fileName;
        /// <summary>
        /// Fields start empty rather than null, and the constructor maps null loaded values back to
        /// empty.
        /// </summary>
        private string _webAddress = string.Empty;
        private bool _isLogged;
        private string _lastUser = string.Empty;
        private string _loggedUser = string.Empty;
        private string _loggedPassword = string.Empty;

        /// <summary>
        /// 获取或设置云资源站点地址
        /// </summary>
        [DataMember(Name = "webAddress")]
        public string WebAddress
        {
            get { return _webAddress; }
            // Writes even when the value is unchanged, so setting several properties rewrites the
            // file several times.
            set { _webAddress = value; Save(); }
        }

        /// <summary>
        /// 获取在本机登录过的帐号
        /// </summary>
        [DataMember(Name = "userList")]
        public List<string> UserList { get; private set; }

        [DataMember(Name = "isLogged")]
        public bool IsLogged
        {
            get { return _isLogged; }
            set { _isLogged = value; Save(); }
        }

        /// <summary>
        /// 获取或设置最近一次登录的帐号，并记入UserList
        /// </summary>
        [DataMember(Name = "lastUser")]
        public string LastUser
        {
            get { return _lastUser; }
            set
            {
                _lastUser = value;
                // Guards an instance built without running the constructor, where UserList can
                // still be null.
                if (UserList == null) UserList = new List<string>();
                // Empty names and repeats are skipped: setting LastUser to a, then b, then a
                // leaves UserList as [a, b].
                if (!string.IsNullOrEmpty(value) && !UserList.Contains(value)) UserList.Add(value);
                Save();
            }
        }

        [DataMember(Name = "loggedUser")]
        public string LoggedUser
        {
            get { return _loggedUser; }
            set { _loggedUser = value; Save(); }
        }

        /// <summary>
        /// 获取或设置已登录帐号的加密密码
        /// </summary>
        [DataMember(Name = "loggedPassword")]
        public string LoggedPassword
        {
            get { return _loggedPassword; }
            set { _loggedPassword = value; Save(); }
        }

        public LoginCache(string fileName)
        {
            // Non-null even when there is no file or the file has no list.
            UserList = new List<string>();
            if (File.Exists(fileName))
            {
                // An unreadable or malformed file makes this throw out of the constructor.
                var saved = JsonUtility.Deserialize<LoginCache>(File.ReadAllBytes(fileName));
                _webAddress = saved._webAddress ?? string.Empty;
                _isLogged = saved._isLogged;
                _lastUser = saved._lastUser ?? string.Empty;
                _loggedUser = saved._loggedUser ?? string.Empty;
                _loggedPassword = saved._loggedPassword ?? string.Empty;
                UserList = saved.UserList ?? UserList;
            }
            _fileName = fileName;
        }

        private void Save()
        {
            if (_fileName != null) File.WriteAllBytes(_fileName, JsonUtility.Serialize(this));
        }
    }
}
