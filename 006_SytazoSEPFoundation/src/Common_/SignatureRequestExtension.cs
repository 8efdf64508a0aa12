/*
 * Stamps a request with the current account token, the local time and the app name, then signs it.
 */
using Sytazo.SEP.Foundation.Services;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.Common_
{
    public static class SignatureRequestExtension
    {
        /// <summary>
        /// 应用名称
        /// </summary>
        private const string AppName = "SEP";
        /// <summary>
        /// 签名附加KEY
        /// </summary>
        private const string SignKey = "YOUR_SIGN_KEY";

        /// <summary>
        /// 对请求进行加密和签名
        /// </summary>
        public static void Sign(this ISignatureRequest request)
        {
            request.TokenId = SEPService.AccountService.TokenId;
            request.TimeStamp = System.DateTime.Now.ToLongTimeString();
            request.AppName = AppName;
            // Runs after the three fields are set, because the MD5 hex digest is taken over
            // TokenId, TimeStamp, AppName and the SignKey constant, joined in that order.
            request.Signature = CryptoHelper.Encrypt32(request.TokenId + request.TimeStamp + request.AppName + SignKey);
        }
    }
}
