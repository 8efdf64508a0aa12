/*
 * Maps the chapter tree reply, which nests as syllabusTree, then syllabusNodes, then nodes, with
 * each node holding child nodes of the same shape. Nodes skips the two wrapper levels so callers
 * reach the top-level chapters directly.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Sytazo.SEP.Foundation.CloudResource.Response_
{
    [DataContract]
    public class GetResourceChapterResponse : Common_.BasicResponse
    {
        [Obsolete("请使用Nodes，该属性只用于序列化、反序列化和内部使用")]
        [DataMember(Name = "syllabusTree")]
        public ResourceChapterTree Tree { get; set; }

        public IList<ResourceChapterNode> Nodes
        {
            get
            {
                // A missing Tree or Collection throws inside the try and yields a new empty list
                // on each read, so items added to it are lost; a null Nodes list is returned as
                // null.
                try
                {
                    return Tree.Collection.Nodes;
                }
                catch (Exception)
                {
                    return new List<ResourceChapterNode>();
                }
            }
        }
    }

    [DataContract]
    public class ResourceChapterTree
    {
        [DataMember(Name = "syllabusNodes")]
        public ResourceChapterNodeCollection Collection { get; set; }
    }

    [DataContract]
    public class ResourceChapterNodeCollection
    {
        [DataMember(Name = "nodes")]
        public IList<ResourceChapterNode> Nodes { get; set; } 

        public ResourceChapterNodeCollection()
        {
            Nodes = new List<ResourceChapterNode>();
        }
    }

    [DataContract]
    public class ResourceChapterNode
    {
        [DataMember(Name = "id")]
        public string Id { get; set; }

        [DataMember(Name = "name")]
        public string Name { get; set; }

        [DataMember(Name = "nodes")]
        public IList<ResourceChapterNode> Children { get; set; }

        public ResourceChapterNode()
        {
            Children = new List<ResourceChapterNode>();
        }
    }
}
