// The API's operations end by setting WebOperationContext.Current.OutgoingResponse.Format, a property Mono's
// OutgoingWebResponseContext lacks (the call fails with MissingMethodException). This WebOperationContext, found
// before System.ServiceModel.Web's inside namespace RESTMelranex, hands on to the framework's context and sets
// Format where the framework has it (Mono's web host answers in the format the operation's attribute names).
using System.Reflection;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    public sealed class WebOperationContext
    {
        readonly System.ServiceModel.Web.WebOperationContext context;

        WebOperationContext(System.ServiceModel.Web.WebOperationContext context) { this.context = context; }

        public static WebOperationContext Current
        {
            get
            {
                var current = System.ServiceModel.Web.WebOperationContext.Current;
                return current == null ? null : new WebOperationContext(current);
            }
        }

        public IncomingWebRequestContext IncomingRequest => context.IncomingRequest;

        public OutgoingResponseContext OutgoingResponse => new OutgoingResponseContext(context.OutgoingResponse);

        public sealed class OutgoingResponseContext
        {
            static readonly PropertyInfo format = typeof(OutgoingWebResponseContext).GetProperty("Format");
            readonly OutgoingWebResponseContext response;

            internal OutgoingResponseContext(OutgoingWebResponseContext response) { this.response = response; }

            public WebMessageFormat? Format
            {
                get => (WebMessageFormat?)format?.GetValue(response);
                set => format?.SetValue(response, value);
            }

            public long ContentLength { get => response.ContentLength; set => response.ContentLength = value; }

            public string ContentType { get => response.ContentType; set => response.ContentType = value; }
        }
    }
}
