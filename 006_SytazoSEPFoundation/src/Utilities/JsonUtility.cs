/*
 * Converts objects to and from JSON bytes with DataContractJsonSerializer, so member names follow
 * the DataMember attributes.
 */
using System.IO;
using System.Runtime.Serialization.Json;

namespace Sytazo.SEP.Foundation.Utilities
{
    /// <summary>
    /// Json序列化工具类
    /// </summary>
    public class JsonUtility
    {
        /// <summary>
        /// 序列化
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="obj"></param>
        /// <returns></returns>
        public static byte[] Serialize<T>(T obj)
        {
            using (var ms = new MemoryStream())
            {
                // Creates a new serializer on each call and copies the bytes out before the stream
                // is disposed.
                new DataContractJsonSerializer(typeof(T)).WriteObject(ms, obj);
                return ms.ToArray();
            }
        }

        /// <summary>
        /// 反序列化
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="data"></param>
        /// <returns></returns>
        public static T Deserialize<T>(byte[] data)
        {
            using (var ms = new MemoryStream(data))
            {
                // A null array makes MemoryStream throw ArgumentNullException, and input that does
                // not match T's contract fails in ReadObject.
                return (T)new DataContractJsonSerializer(typeof(T)).ReadObject(ms);
            }
        }
    }
}
