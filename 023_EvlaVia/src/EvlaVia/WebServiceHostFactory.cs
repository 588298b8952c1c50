// The REST service's host factory for Mono: Mono's WCF leaves ServiceHostFactory.CreateServiceHost(string, Uri[])
// (the form its .svc handler calls) unimplemented, and it binds endpoints at one address only when they share one
// binding instance; this WebServiceHostFactory names the service's type from the .svc file's Service attribute, has
// the framework's WebServiceHostFactory make the host and gives it one web endpoint for the contract that inherits
// all the service's contracts (RESTMelranex.IMelranexAPI). Mono cannot write a SOAP fault through the web encoder (it throws
// "The namespace '' is not defined" and ends the process), so an error handler writes an operation's unhandled
// exception to the server's log and answers 500 with its message in an <Error> element. Mono's WCF runs an operation
// on its own thread, without the request's HttpContext that ASP.NET compatibility (Web.config) promises the service:
// each operation is given the request's context (HttpContext.Current: the upload folder, the download's headers).
using System;
using System.Collections.ObjectModel;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Xml;

namespace EvlaVia
{
    public class WebServiceHostFactory : System.ServiceModel.Activation.WebServiceHostFactory
    {
        public override ServiceHostBase CreateServiceHost(string constructorString, Uri[] baseAddresses)
        {
            Type service = Type.GetType(constructorString + ", " + typeof(RESTMelranex.Melranex).Assembly.FullName, true);
            var host = CreateServiceHost(service, baseAddresses);
            var binding = new WebHttpBinding { MaxReceivedMessageSize = 31457280 };
            host.AddServiceEndpoint(typeof(RESTMelranex.IMelranexAPI), binding, "");
            // a sessionless web binding gets one service object per call (Mono's WCF would keep one for the channel,
            // and the service's parameter lists, fields of it, would then grow from call to call)
            host.Description.Behaviors.Find<ServiceBehaviorAttribute>().InstanceContextMode = InstanceContextMode.PerCall;
            host.Description.Behaviors.Add(new PlainErrors());
            host.Description.Behaviors.Add(new RequestHttpContext());
            return host;
        }

        class RequestHttpContext : IServiceBehavior, ICallContextInitializer
        {
            const System.Reflection.BindingFlags Any = System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic;
            public void AddBindingParameters(ServiceDescription d, ServiceHostBase h, Collection<ServiceEndpoint> e, BindingParameterCollection p) { }
            public void Validate(ServiceDescription d, ServiceHostBase h) { }
            public void ApplyDispatchBehavior(ServiceDescription d, ServiceHostBase h)
            {
                foreach (ChannelDispatcherBase b in h.ChannelDispatchers)
                    if (b is ChannelDispatcher cd)
                        foreach (EndpointDispatcher ed in cd.Endpoints)
                            foreach (DispatchOperation op in ed.DispatchRuntime.Operations) op.CallContextInitializers.Add(this);
            }
            // the request context holds the ASP.NET context it came with (Mono's HttpRequestContext.Context.Source)
            public object BeforeInvoke(InstanceContext instanceContext, IClientChannel channel, Message message)
            {
                var before = System.Web.HttpContext.Current;
                object request = OperationContext.Current?.RequestContext;
                object info = request?.GetType().GetProperty("Context", Any)?.GetValue(request);
                if (info?.GetType().GetProperty("Source", Any)?.GetValue(info) is System.Web.HttpContext http) System.Web.HttpContext.Current = http;
                return before;
            }
            public void AfterInvoke(object correlationState) { System.Web.HttpContext.Current = (System.Web.HttpContext)correlationState; }
        }

        class PlainErrors : IServiceBehavior, IErrorHandler
        {
            public void AddBindingParameters(ServiceDescription d, ServiceHostBase h, Collection<ServiceEndpoint> e, BindingParameterCollection p) { }
            public void Validate(ServiceDescription d, ServiceHostBase h) { }
            public void ApplyDispatchBehavior(ServiceDescription d, ServiceHostBase h)
            {
                foreach (ChannelDispatcherBase b in h.ChannelDispatchers)
                    if (b is ChannelDispatcher cd) { cd.ErrorHandlers.Clear(); cd.ErrorHandlers.Add(this); }
            }
            public bool HandleError(Exception error) { return true; }
            public void ProvideFault(Exception error, MessageVersion version, ref Message fault)
            {
                Console.Error.WriteLine("MelranexAPI: " + error);
                fault = Message.CreateMessage(version, null, new ErrorText(error.Message));
                fault.Properties.Add(WebBodyFormatMessageProperty.Name, new WebBodyFormatMessageProperty(WebContentFormat.Xml));
                var http = new HttpResponseMessageProperty { StatusCode = HttpStatusCode.InternalServerError };
                http.Headers[HttpResponseHeader.ContentType] = "application/xml; charset=utf-8";
                fault.Properties.Add(HttpResponseMessageProperty.Name, http);
            }
        }

        class ErrorText : BodyWriter
        {
            readonly string text;
            public ErrorText(string text) : base(true) { this.text = text ?? ""; }
            protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
            {
                writer.WriteStartElement("Error");
                writer.WriteString(text);
                writer.WriteEndElement();
            }
        }
    }
}
