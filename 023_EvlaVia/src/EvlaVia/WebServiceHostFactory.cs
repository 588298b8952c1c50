// The REST service's host factory for Mono: Mono's WCF leaves ServiceHostFactory.CreateServiceHost(string, Uri[])
// (the form its .svc handler calls) unimplemented, and it binds endpoints at one address only when they share one
// binding instance; this WebServiceHostFactory names the service's type from the .svc file's Service attribute, has
// the framework's WebServiceHostFactory make the host and gives it one web endpoint (one shared WebHttpBinding) for
// each service contract the service implements.
using System;
using System.ServiceModel;

namespace EvlaVia
{
    public class WebServiceHostFactory : System.ServiceModel.Activation.WebServiceHostFactory
    {
        public override ServiceHostBase CreateServiceHost(string constructorString, Uri[] baseAddresses)
        {
            Type service = Type.GetType(constructorString + ", " + typeof(RESTMelranex.Melranex).Assembly.FullName, true);
            var host = (ServiceHost)CreateServiceHost(service, baseAddresses);
            var binding = new WebHttpBinding { MaxReceivedMessageSize = 31457280 };
            foreach (Type contract in service.GetInterfaces())
                if (contract.GetCustomAttributes(typeof(ServiceContractAttribute), false).Length > 0)
                    host.AddServiceEndpoint(contract, binding, "");
            return host;
        }
    }
}
