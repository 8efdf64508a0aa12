/*
 * Upload call for a local file, posted to the upload API with its name, type code and signature
 * fields as JSON data. The constructor names the resource after the file name without extension,
 * and the four signature fields are left empty for signing.
 */
using System.IO;
using System.Runtime.Serialization;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.Common_;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.CloudResource.Request_
{
    [Reqeust(CloudResourceApis.UploadResource, ReqeustType.Post, ApiPrefix = CloudResourceApis.Prefix)]
    [DataContract]
    public class UploadResourceRequest : UploadFileRequest, ISignatureRequest
    {
        /// <summary>
        /// 获取或设置资源名称
        /// </summary>
        [DataMember(Name = "name")]
        public string Name { get; set; }

        /// <summary>
        /// Not a data member itself; the type travels only as TypeCode.
        /// </summary>
        public ResourceType Type { get; set; }

        /// <summary>
        /// 获取资源类型的二进制编码
        /// </summary>
        [DataMember(Name = "type")]
        public string TypeCode
        {
            // Document, 32, goes out as "100000"; Picture | Video, 2 + 8 = 10, goes out as "1010".
            get { return BinaryUtility.ConvertIntToBinaryString((int)Type); }
            private set { Type = (ResourceType)BinaryUtility.ConvertBinaryStringToInt(value); }
        }

        [DataMember(Name = "tokenId")]
        public string TokenId { get; set; }

        [DataMember(Name = "timeStamp")]
        public string TimeStamp { get; set; }

        [DataMember(Name = "appName")]
        public string AppName { get; set; }

        [DataMember(Name = "signature")]
        public string Signature { get; set; }

        /// <param name="filePath">要上传的本地文件</param>
        /// <param name="type">资源类型</param>
        public UploadResourceRequest(string filePath, ResourceType type)
        {
            FilePath = filePath;
            Name = Path.GetFileNameWithoutExtension(filePath);
            Type = type;
        }
    }
}
