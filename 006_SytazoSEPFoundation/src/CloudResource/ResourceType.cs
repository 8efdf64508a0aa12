/*
 * Flag sets for resource type and range, one bit per value so they combine with |. Requests send
 * them as binary strings, such as "111111" for ResourceType.All, which is 63.
 */
using System;

namespace Sytazo.SEP.Foundation.CloudResource
{
    /// <summary>
    /// 资源类型，可组合；发送时由BinaryUtility转换为二进制字符串
    /// </summary>
    [Flags]
    public enum ResourceType
    {
        None = 0,
        Courseware = 1,
        Picture = 2,
        Audio = 4,
        Video = 8,
        Animation = 16,
        Document = 32,
        All = Courseware | Picture | Audio | Video | Animation | Document
    }

    /// <summary>
    /// 资源范围：公共资源和个人资源，可组合
    /// </summary>
    [Flags]
    public enum ResourceRange
    {
        None = 0,
        Public = 1,
        Personal = 2,
        All = Public | Personal
    }
}
