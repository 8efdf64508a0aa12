/*
 * Static shortcuts that resolve the account, cloud resource and login dialog services from
 * ServiceLocator.Current on every access, without caching, so they work only after a locator
 * provider has been set.
 */
using Microsoft.Practices.ServiceLocation;

namespace Sytazo.SEP.Foundation.Services
{
    public class SEPService
    {
        public static IAccountService AccountService
        {
            get { return ServiceLocator.Current.GetInstance<IAccountService>(); }
        }

        public static ICloudResourceService CloudResourceService
        {
            get { return ServiceLocator.Current.GetInstance<ICloudResourceService>(); }
        }

        internal static ILoginUIProvider LoginUIProvider
        {
            get { return ServiceLocator.Current.GetInstance<ILoginUIProvider>(); }
        }
    }
}
