/*
 * Answers Common Service Locator lookups from a MEF CompositionContainer by contract name. The
 * contract is the given key, or else the default name MEF derives from the service type, so
 * all-instance lookups see every export under that type's name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Linq;
using Microsoft.Practices.ServiceLocation;

namespace Sytazo.SEP.Foundation.Example
{
    /// <summary>
    /// The host's ServiceLocator over a MEF container, through which SEPService finds the services.
    /// </summary>
    public class MefServiceLocator : ServiceLocatorImplBase
    {
        private readonly CompositionContainer _container;

        public MefServiceLocator(CompositionContainer container)
        {
            _container = container;
        }

        protected override object DoGetInstance(Type serviceType, string key)
        {
            var contract = key ?? AttributedModelServices.GetContractName(serviceType);
            // First throws when nothing is exported under the contract, and the base class wraps
            // that in an ActivationException.
            return _container.GetExports(serviceType, null, contract).First().Value;
        }

        protected override IEnumerable<object> DoGetAllInstances(Type serviceType)
        {
            return _container.GetExports(serviceType, null, AttributedModelServices.GetContractName(serviceType)).Select(e => e.Value);
        }
    }
}
