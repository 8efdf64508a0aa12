/*
 * Each value equals the matching HTTP status number.
 */
namespace Sytazo.SEP.Foundation.Common_
{
    /// <summary>
    /// 响应状态码；未收到响应时为Unknown
    /// </summary>
    public enum ResponseCode
    {
        Unknown = 0,
        OK = 200,
        BadRequest = 400,
        Unauthorized = 401,
        NotFound = 404,
        ServerError = 500
    }
}
