// Stand-in for the responses of the Sytazo.Pipe.Http library (namespace Sytazo.Pipe.Http.Response).
using System.Runtime.Serialization;

namespace Sytazo.Pipe.Http.Response
{
    [DataContract]
    public class JsonResponse
    {
        /// <summary>Set by HttpPipe once the site has answered.</summary>
        internal bool Received { get; set; }

        public virtual bool Succeed
        {
            get { return Received; }
        }
    }
}
