/*
 * Cloud resource calls and the category lists they keep. LoadMetadata fills the stage, grade,
 * subject, version and teaching process lists, whose Values feed GetResponseChapter and
 * GetResources, and DownloadResource writes the file to the request's SavePath. As the tests
 * check, refusals come back through Succeed and StatusCode rather than as exceptions.
 */
using System.Collections.Generic;
using Sytazo.SEP.Foundation.CloudResource.Models_;
using Sytazo.SEP.Foundation.CloudResource.Request_;
using Sytazo.SEP.Foundation.CloudResource.Response_;
using Sytazo.SEP.Foundation.Common_;

namespace Sytazo.SEP.Foundation.Services
{
    public interface ICloudResourceService
    {
        IList<ResourceStageInfo> ResourceStages { get; }

        IList<ResourceSubjectInfo> ResourceSubjects { get; }

        IList<ResourceVersionInfo> ResourceVersions { get; }

        IList<ResourceGradeInfo> ResourceGrades { get; }

        IList<TeachingProcessItem> TeachingProcessItems { get; }

        GetMetadataResponse LoadMetadata(GetMetadataRequest request);

        GetResourceChapterResponse GetResponseChapter(GetResourceChapterRequest request);

        GetResourcesResponse GetResources(GetResourcesRequest request);

        UploadResourceResponse UploadResource(UploadResourceRequest request);

        BasicResponse DownloadResource(DownloadResourceRequest request);
    }
}
