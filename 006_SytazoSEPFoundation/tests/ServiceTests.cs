/*
 * Tests the account and cloud resource services end to end against a CloudResourceSite.Site that
 * SiteFixture starts once per test class on a free loopback port. Each test gets a new temp folder
 * as the current directory, where the login cache lives, and a newly composed MEF container whose
 * services start logged out. Calling Compose again inside a test acts as a new run over the same
 * cache.
 */
using System;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using Microsoft.Practices.ServiceLocation;
using Sytazo.SEP.Foundation.CloudResource;
using Sytazo.SEP.Foundation.CloudResource.Request_;
using Sytazo.SEP.Foundation.Common_;
using Sytazo.SEP.Foundation.Example;
using Sytazo.SEP.Foundation.Services;
using Sytazo.SEP.Foundation.Utilities;
using Xunit;

namespace Sytazo.SEP.Foundation.Tests
{
    /// <summary>The replacement site on a free loopback port, shared by the tests of a class.</summary>
    public class SiteFixture : IDisposable
    {
        public readonly CloudResourceSite.Site Site;
        public readonly string Address;

        public SiteFixture()
        {
            // Port 0 makes the OS pick a free port; the probe is stopped at once so the site's
            // HttpListener can bind it.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // This key must be the one Sign_UsesTheTokenOfTheLogin expects the client to sign
            // with; otherwise the site refuses every signed call.
            Site = new CloudResourceSite.Site(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.json"), "YOUR_SIGN_KEY");
            Address = Site.Start(port).Replace("http://", "");
        }

        public void Dispose()
        {
            Site.Stop();
        }
    }

    /// <summary>The host's login dialog: logs in with the account the test sets.</summary>
    [Export(typeof(ILoginUIProvider))]
    public class TestLoginUIProvider : ILoginUIProvider
    {
        /// <summary>
        /// Static because MEF creates the instance: a test sets the account before Login may show
        /// the dialog, and Shown counts the showings.
        /// </summary>
        public static string UserId;
        public static string Password;
        public static int Shown;

        public void ShowDialog(IAccountService accountService, object owner)
        {
            Shown++;
            accountService.SingleLogin(UserId, Password);
        }
    }

    /// <summary>
    /// xUnit builds this class anew for each test and disposes it afterwards, while SiteFixture
    /// lives for the whole class. Tests in one class run one at a time, which the process-wide
    /// directory and locator set here need.
    /// </summary>
    public class ServiceTests : IClassFixture<SiteFixture>, IDisposable
    {
        private readonly SiteFixture _site;
        private readonly string _folder;

        public ServiceTests(SiteFixture site)
        {
            _site = site;
            // A unique folder per test keeps one test's login cache from reaching the next.
            _folder = Path.Combine(Path.GetTempPath(), "sep-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(_folder);
            Environment.CurrentDirectory = _folder;
            TestLoginUIProvider.Shown = 0;
            // Composed after the directory change, so the new services see an empty folder and no
            // cached login.
            Compose();
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = Path.GetTempPath();
            Directory.Delete(_folder, true);
        }

        /// <summary>Composes the services anew, as a new run of the host does, over the login cache in the current folder.</summary>
        private IAccountService Compose()
        {
            // Only the library and TestLoginUIProvider are cataloged, so the example's
            // ConsoleLoginUIProvider is left out and the test's dialog is the one export.
            var catalog = new AggregateCatalog(new AssemblyCatalog(typeof(SEPService).Assembly), new TypeCatalog(typeof(TestLoginUIProvider)));
            var locator = new MefServiceLocator(new CompositionContainer(catalog));
            ServiceLocator.SetLocatorProvider(() => locator);
            SEPService.AccountService.Cache.WebAddress = _site.Address;
            return SEPService.AccountService;
        }

        private static ICloudResourceService LoggedIn()
        {
            Assert.True(SEPService.AccountService.SingleLogin("teacher", "123456"));
            return SEPService.CloudResourceService;
        }

        [Fact]
        public void SingleLogin_RightAndWrongPassword()
        {
            var account = SEPService.AccountService;
            var logined = 0;
            account.UserLogined += (s, e) => logined++;
            Assert.False(account.SingleLogin("teacher", "654321"));
            Assert.False(account.IsLogged);
            Assert.Equal(0, logined);

            // The right password raises UserLogined once, fills CurrentUser with the hashed
            // password and gives a token for signing.
            Assert.True(account.SingleLogin("teacher", "123456"));
            Assert.Equal("Teacher Wang", account.CurrentUser.UserName);
            Assert.Equal(1, logined);
            Assert.Equal(CryptoHelper.Encrypt32("123456"), account.CurrentUser.Password);
            Assert.False(string.IsNullOrEmpty(account.TokenId));

            Sytazo.SEP.Foundation.Cache.UserCache userCache;
            // teacher has logged in here and is found. student hasn't, so the lookup gives false
            // and a null cache.
            Assert.True(account.TryGetUserCache("teacher", out userCache));
            Assert.Equal("teacher", userCache.UserId);
            Assert.False(account.TryGetUserCache("student", out userCache));
            Assert.Null(userCache);
        }

        [Fact]
        public void Login_ThroughTheDialog_IsRememberedAndLoadCacheLogsInAgain()
        {
            TestLoginUIProvider.UserId = "student";
            TestLoginUIProvider.Password = "abcdef";
            var account = SEPService.AccountService;
            var logined = 0;
            account.UserLogined += (s, e) => logined++;

            // The first Login shows the dialog, which logs in. The second finds the login and
            // leaves Shown at 1.
            Assert.True(account.Login());
            Assert.True(account.Login());
            Assert.Equal(1, TestLoginUIProvider.Shown);
            Assert.True(logined > 0);
            Assert.True(account.Cache.IsLogged);
            Assert.Equal("student", account.Cache.LoggedUser);

            // Acts as a restart over the same folder: the new service starts logged out until
            // LoadCache restores the login, after which Login needs no dialog.
            var next = Compose();
            Assert.False(next.IsLogged);
            next.LoadCache();
            Assert.True(next.IsLogged);
            Assert.Equal("Student Li", next.CurrentUser.UserName);
            Assert.True(next.Login());
            Assert.Equal(1, TestLoginUIProvider.Shown);
        }

        [Fact]
        public void Logout_ForgetsTheLogin()
        {
            TestLoginUIProvider.UserId = "teacher";
            TestLoginUIProvider.Password = "123456";
            var account = SEPService.AccountService;
            var loggedOut = false;
            account.UserLogout += (s, e) => loggedOut = true;
            Assert.True(account.Login());

            // Logout raises UserLogout, clears IsLogged and CurrentUser's UserId, and the cache no
            // longer holds the login, so the next run's LoadCache stays logged out.
            account.Logout();
            Assert.True(loggedOut);
            Assert.False(account.IsLogged);
            Assert.Null(account.CurrentUser.UserId);

            var next = Compose();
            next.LoadCache();
            Assert.False(next.IsLogged);
        }

        [Fact]
        public void CallsWithoutALogin_AreRefusedBySignature()
        {
            // Without a login the call can't carry a known token. The refusal comes back as
            // Unauthorized in the response, and no teaching process items are loaded.
            var response = SEPService.CloudResourceService.GetResources(new GetResourcesRequest(ResourceType.All, ResourceRange.Public));
            Assert.False(response.Succeed);
            Assert.Equal(ResponseCode.Unauthorized, response.StatusCode);
            Assert.Empty(SEPService.CloudResourceService.TeachingProcessItems);
        }

        [Fact]
        public void Sign_UsesTheTokenOfTheLogin()
        {
            LoggedIn();
            var request = new GetTeachingProcessRequest();
            // Sign takes the account's token and the app name SEP; the expected signature repeats
            // the site's formula with the fixture's key.
            request.Sign();
            Assert.Equal(SEPService.AccountService.TokenId, request.TokenId);
            Assert.Equal("SEP", request.AppName);
            Assert.Equal(CryptoHelper.Encrypt32(request.TokenId + request.TimeStamp + "SEP" + "YOUR_SIGN_KEY"), request.Signature);
        }

        [Fact]
        public void LoadMetadata_LoadsTeachingProcess_AndPostsARepeatedRequestOnce()
        {
            Assert.False(SEPService.CloudResourceService.LoadMetadata(new GetMetadataRequest()).Succeed);
            var cloud = LoggedIn();
            var response = cloud.LoadMetadata(new GetMetadataRequest());
            Assert.True(response.Succeed);
            Assert.NotNull(response.Metadata);
            Assert.Equal(new[] { "primary", "junior" }, cloud.ResourceStages.Select(s => s.Value));
            Assert.Equal(3, cloud.ResourceGrades.Count);
            Assert.Equal("Comparing", cloud.TeachingProcessItems.Single().Chapter.Name);

            // A repeated identical request succeeds with null Metadata and leaves the lists as
            // they were, as it isn't posted again.
            var again = cloud.LoadMetadata(new GetMetadataRequest());
            Assert.True(again.Succeed);
            Assert.Null(again.Metadata);
            Assert.Equal(3, cloud.ResourceGrades.Count);

            // A different stage is a new request: it is posted, and Grades shrinks to that stage's
            // single grade.
            var junior = cloud.LoadMetadata(new GetMetadataRequest { Stage = "junior" });
            Assert.NotNull(junior.Metadata);
            Assert.Equal("g7", cloud.ResourceGrades.Single().Value);
        }

        [Fact]
        public void GetResponseChapter_GivesTheTree()
        {
            var response = LoggedIn().GetResponseChapter(new GetResourceChapterRequest("primary", "g1", "math", "pep"));
            Assert.True(response.Succeed);
            Assert.Equal(new[] { "Unit 1 Numbers to 10", "Unit 2 Shapes" }, response.Nodes.Select(n => n.Name));
            Assert.Equal(2, response.Nodes[0].Children.Count);
        }

        [Fact]
        public void GetResources_FiltersByTypeAndKeywords_AndPages()
        {
            var cloud = LoggedIn();
            // Page number 3 and page size 2: 5 matches make (5 + 2 - 1) / 2 = 3 pages, and page 3
            // skips 4 items to leave only r5.
            var page = cloud.GetResources(new GetResourcesRequest(ResourceType.All, ResourceRange.Public, 3, 2)).Resources;
            Assert.Equal(5, page.TotalCount);
            Assert.Equal(3, page.TotalPages);
            Assert.Equal("r5", page.Items.Single().Id);

            // Type flags match bitwise: Picture | Audio, which is 6 and is sent as "110", keeps
            // resources sharing a bit with it. Each item comes back with its own single type.
            var pictures = cloud.GetResources(new GetResourcesRequest(ResourceType.Picture | ResourceType.Audio, ResourceRange.Public));
            Assert.Equal(new[] { "r2", "r4" }, pictures.Resources.Items.Select(i => i.Id));
            Assert.Equal(ResourceType.Audio, pictures.Resources.Items[1].Type);

            var counting = cloud.GetResources(new GetResourcesRequest(ResourceType.All, ResourceRange.Public) { KeyWords = "count" });
            Assert.Equal(new[] { "r1", "r2" }, counting.Resources.Items.Select(i => i.Id));
        }

        [Fact]
        public void UploadThenDownload_GivesTheFileBack()
        {
            var cloud = LoggedIn();
            File.WriteAllText("lesson.txt", "my lesson");
            Assert.True(cloud.UploadResource(new UploadResourceRequest(Path.GetFullPath("lesson.txt"), ResourceType.Document)).Succeed);

            // The site lives for the whole class, so Single holds only while no other test of the
            // class uploads as this account.
            var mine = cloud.GetResources(new GetResourcesRequest(ResourceType.Document, ResourceRange.Personal)).Resources.Items.Single();
            Assert.Equal("lesson", mine.Name);
            Assert.Equal(".txt", mine.Extension);
            var download = new DownloadResourceRequest(mine.Id, mine.Type) { SavePath = Path.GetFullPath("back.txt") };
            Assert.True(cloud.DownloadResource(download).Succeed);
            Assert.Equal("my lesson", File.ReadAllText("back.txt"));

            var missing = cloud.DownloadResource(new DownloadResourceRequest("none", ResourceType.Document) { SavePath = Path.GetFullPath("none.txt") });
            Assert.Equal(ResponseCode.NotFound, missing.StatusCode);
            Assert.False(File.Exists("none.txt"));
        }
    }

    public class BinaryUtilityTests
    {
        /// <summary>
        /// Plain base 2 without leading zeros: 6 is "110", and 63, which is ResourceType.All, is
        /// "111111".
        /// </summary>
        [Theory]
        [InlineData(0, "0")]
        [InlineData(1, "1")]
        [InlineData(6, "110")]
        [InlineData(63, "111111")]
        public void Converts_BothWays(int value, string binary)
        {
            Assert.Equal(binary, BinaryUtility.ConvertIntToBinaryString(value));
            Assert.Equal(value, BinaryUtility.ConvertBinaryStringToInt(binary));
        }

        [Fact]
        public void NegativeIsZero_AndLeadingZerosAreIgnored()
        {
            Assert.Equal("0", BinaryUtility.ConvertIntToBinaryString(-5));
            Assert.Equal(5, BinaryUtility.ConvertBinaryStringToInt("000101"));
        }

        [Fact]
        public void ResourceRequest_SendsTypeAndRangeAsBinary()
        {
            // Picture | Video is 2 + 8 = 10, sent as the JSON string "1010"; Personal is 2, sent
            // as "10".
            var json = System.Text.Encoding.UTF8.GetString(JsonUtility.Serialize(
                new GetResourcesRequest(ResourceType.Picture | ResourceType.Video, ResourceRange.Personal)));
            Assert.Contains("\"type\":\"1010\"", json);
            Assert.Contains("\"range\":\"10\"", json);
        }
    }
}
