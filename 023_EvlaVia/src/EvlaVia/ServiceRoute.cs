// Stand-in for the framework's System.ServiceModel.Activation.ServiceRoute, which Mono's WCF lacks (Global registers
// the REST service under it: routes.Add(new ServiceRoute("MelranexAPI", new WebServiceHostFactory(), ...))). A request
// under the route's prefix is handed to the service's .svc file at the site's root (MelranexAPI.svc), which Mono's
// WCF activation hosts through the same factory (WebServiceHostFactory); the rest of the path and the query stay.
using System;
using System.ServiceModel.Activation;
using System.Web;
using System.Web.Routing;

namespace EvlaVia
{
    public class ServiceRoute : RouteBase
    {
        readonly string prefix;
        public ServiceRoute(string routePrefix, ServiceHostFactoryBase serviceHostFactory, Type serviceType)
        {
            prefix = routePrefix.Trim('/');
            ServiceHostFactory = serviceHostFactory;
            ServiceType = serviceType;
        }
        public ServiceHostFactoryBase ServiceHostFactory { get; }
        public Type ServiceType { get; }

        public override RouteData GetRouteData(HttpContextBase httpContext)
        {
            string path = httpContext.Request.AppRelativeCurrentExecutionFilePath ?? "";
            string pathInfo = httpContext.Request.PathInfo ?? "";
            string full = path + pathInfo;
            string start = "~/" + prefix;
            if (!full.StartsWith(start, StringComparison.OrdinalIgnoreCase) || full.StartsWith(start + ".svc", StringComparison.OrdinalIgnoreCase)) return null;
            string rest = full.Substring(start.Length);
            if (rest.Length > 0 && rest[0] != '/') return null;
            httpContext.RewritePath(start + ".svc", rest, httpContext.Request.QueryString.ToString(), false);
            return null;
        }

        public override VirtualPathData GetVirtualPath(RequestContext requestContext, RouteValueDictionary values) { return null; }
    }
}
