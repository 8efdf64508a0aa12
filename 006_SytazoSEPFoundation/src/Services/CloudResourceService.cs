/*
 * Sends signed cloud resource requests and keeps the latest catalogue metadata and teaching
 * progress in memory. LoadMetadata loads teaching progress once, skips a request equal to the
 * previous one, and on success replaces the four Resource* lists; the other calls post straight
 * through. PreRequest signs each request that implements ISignatureRequest and points it at the
 * account service's site address, so a login must come first to supply a token.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using Sytazo.Pipe.Http;
using Sytazo.Pipe.Http.Request;
using Sytazo.SEP.Foundation.CloudResource.Models_;
using Sytazo.SEP.Foundation.CloudResource.Request_;
using Sytazo.SEP.Foundation.CloudResource.Response_;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.Services
{
    [Export(typeof(ICloudResourceService))]
    [PartCreationPolicy(CreationPolicy.Shared)]
    class CloudResourceService : HttpPipe, ICloudResourceService
    {
        /// <summary>
        /// Holds the last request that succeeded or is in flight, kept by reference, so changing
        /// that object's fields later changes what the next call compares against.
        /// </summary>
        private GetMetadataRequest _lastGetMetadataRequest;
        private IList<TeachingProcessItem> _teachingProcessItems;

        public IList<ResourceStageInfo> ResourceStages { get; private set; }

        public IList<ResourceSubjectInfo> ResourceSubjects { get; private set; }

        public IList<ResourceVersionInfo> ResourceVersions { get; private set; }

        public IList<ResourceGradeInfo> ResourceGrades { get; private set; }

        public IList<TeachingProcessItem> TeachingProcessItems {
            get
            {
                // An empty list also triggers a reload, so when the server returns no items, every
                // read sends a new request.
                if (_teachingProcessItems == null || !_teachingProcessItems.Any())
                {
                    LoadTeachingProcess();
                }
                return _teachingProcessItems;
            }
            private set { _teachingProcessItems = value; }
        }

        public bool TeachingProcessLoaded { get; set; }

        [ImportingConstructor]
        public CloudResourceService()
        {
            ResourceStages = new List<ResourceStageInfo>();
            ResourceGrades = new List<ResourceGradeInfo>();
            ResourceSubjects = new List<ResourceSubjectInfo>();
            ResourceVersions = new List<ResourceVersionInfo>();
            TeachingProcessItems = new List<TeachingProcessItem>();
        }

        public GetMetadataResponse LoadMetadata(GetMetadataRequest request)
        {
            // The flag is public and settable, so clearing it makes the next LoadMetadata fetch
            // teaching progress again.
            if (!TeachingProcessLoaded)
            {
                TeachingProcessLoaded = true;
                LoadTeachingProcess();
            }
            if (_lastGetMetadataRequest != null && _lastGetMetadataRequest.Equals(request))
            {
                // On a cache hit, returns an OK response with no Metadata and leaves the Resource*
                // lists as they were.
                return new GetMetadataResponse { StatusCode = ResponseCode.OK };
            }

            _lastGetMetadataRequest = request;

            var response = Post<GetMetadataRequest, GetMetadataResponse>(request);
            // A failed reply keeps the old lists and forgets the stored request, so the same
            // request is sent again next time.
            if (response.Succeed)
            {
                ResourceStages = response.Metadata.Stages;
                ResourceGrades = response.Metadata.Grades;
                ResourceSubjects = response.Metadata.Subjects;
                ResourceVersions = response.Metadata.Versions;
            }
            else _lastGetMetadataRequest = null;
            return response;
        }

        public GetResourceChapterResponse GetResponseChapter(GetResourceChapterRequest request)
        {
            return Post<GetResourceChapterRequest, GetResourceChapterResponse>(request);
        }

        public GetResourcesResponse GetResources(GetResourcesRequest request)
        {
            return Post<GetResourcesRequest, GetResourcesResponse>(request);
        }

        public UploadResourceResponse UploadResource(UploadResourceRequest request)
        {
            return UploadFile<UploadResourceRequest, UploadResourceResponse>(request);
        }

        public BasicResponse DownloadResource(DownloadResourceRequest request)
        {
            return DownloadFile<DownloadResourceRequest, BasicResponse>(request);
        }

        /// <summary>
        /// 获取教学进度
        /// </summary>
        private void LoadTeachingProcess()
        {
            var response = Post<GetTeachingProcessRequest, GetTeachingProcessResponse>(new GetTeachingProcessRequest());
            // On failure an empty list is stored, which the TeachingProcessItems getter treats as
            // a reason to try again.
            TeachingProcessItems = response.Succeed ? response.Items : new List<TeachingProcessItem>();
        }

        protected override void PreRequest(RequestBase request)
        {
            // Sign fills in the token, time, app name and signature before the host is set;
            // requests that do not implement ISignatureRequest go out unsigned.
            var signRequest = request as ISignatureRequest;
            if (signRequest != null) signRequest.Sign();
            request.Host = SEPService.AccountService.WebAddress;
        }
    }
}
