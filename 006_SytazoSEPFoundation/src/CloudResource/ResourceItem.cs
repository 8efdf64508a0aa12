/*
 * Describes one entry in a resource list page: id, name, relative thumbnail path, size in bytes,
 * extension, and a type that arrives as a string of binary digits and is decoded through
 * BinaryUtility.
 */
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.Utilities;

namespace Sytazo.SEP.Foundation.CloudResource
{
    [DataContract]
    public class ResourceItem
    {
        /// <summary>
        /// 资源编号
        /// </summary>
        [DataMember(Name = "resourceId")]
        public string Id { get; set; }

        /// <summary>
        /// 资源名称
        /// </summary>
        [DataMember(Name = "name")]
        public string Name { get; set; }

        /// <summary>
        /// 资源类型
        /// </summary>
        public ResourceType Type { get; private set; }

        /// <summary>
        /// 获取或设置资源类型的二进制编码
        /// </summary>
        [DataMember(Name = "type")]
        public string TypeCode
        {
            get
            {
                // Serializing re-encodes the enum, so a received "0101" goes back out as "101"
                // because leading zeros are dropped.
                return BinaryUtility.ConvertIntToBinaryString((int)Type);
            }
            private set
            {
                // Runs when "type" is read; decoding sets Type, which has no other setter outside
                // the class.
                Type = (ResourceType)BinaryUtility.ConvertBinaryStringToInt(value);
            }
        }

        /// <summary>
        /// 获取或设置资源对应的缩略图片URL，相对路径
        /// </summary>
        [DataMember(Name = "iconUrl")]
        public string ThumbnailUrl { get; set; }

        /// <summary>
        /// 获取或设置资源文件大小，单位为字节
        /// </summary>
        [DataMember(Name = "fileSize")]
        public long Size { get; set; }

        /// <summary>
        /// 获取或设置资源的扩展名，包括文件的分隔符.
        /// </summary>
        [DataMember(Name = "mime")]
        public string Extension { get; set; }
    }
}
