/*
 * Upload reply carrying only the status code and error message of BasicResponse.
 */
using System.Runtime.Serialization;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.CloudResource.Response_
{
    [DataContract]
    public class UploadResourceResponse : BasicResponse
    {
    }
}
