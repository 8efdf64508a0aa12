/*
 * Fields of a signed request; the tests expect Signature = Encrypt32(TokenId + TimeStamp + AppName
 * + sign key).
 */
namespace Sytazo.SEP.Foundation.Common_
{
    /// <summary>
    /// 需要签名的请求，由SignatureRequestExtension.Sign填写
    /// </summary>
    public interface ISignatureRequest
    {
        string TokenId { get; set; }

        string TimeStamp { get; set; }

        string AppName { get; set; }

        string Signature { get; set; }
    }
}
