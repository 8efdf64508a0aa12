/*
 * Hashes a string with MD5 for request signatures and returns the digest as lowercase hex.
 */
using System.Security.Cryptography;
using System.Text;

namespace Sytazo.SEP.Foundation.Utilities
{
    /// <summary>
    /// 加密工具类
    /// </summary>
    public class CryptoHelper
    {
        /// <summary>
        /// Md5 32位加密
        /// </summary>
        /// <param name="valueToEncrypt">需要加密的值</param>
        /// <returns></returns>
        public static string Encrypt32(string valueToEncrypt)
        {
            if (valueToEncrypt == null) throw new System.ArgumentNullException("valueToEncrypt");

            // The string is hashed as UTF-8 bytes, so any other party checking a signature must
            // encode it the same way.
            byte[] source = Encoding.UTF8.GetBytes(valueToEncrypt);
            using (var md5 = new MD5CryptoServiceProvider())
            {
                var hash = md5.ComputeHash(source);
                var sb = new StringBuilder();
                for (int i = 0; i < hash.Length; i++)
                {
                    // Each of the 16 digest bytes becomes two lowercase hex digits, so 10 becomes
                    // "0a" and the result has 32 characters.
                    sb.Append(hash[i].ToString("x2"));
                }

                return sb.ToString();
            }
        }
    }
}
