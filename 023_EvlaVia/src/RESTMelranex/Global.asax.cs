using System;

using System.ServiceModel.Activation;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Routing;
using System.ServiceModel;
using DevExpress.Web;

namespace RESTMelranex
{
    public class Global : System.Web.HttpApplication
    {

        /// <summary>
        /// Routes are not registered here, so RegisterRoutes has no effect unless something else
        /// calls it.
        /// </summary>
        protected void Application_Start(object sender, EventArgs e)
        {
            // Code that runs on application startup

        }

        protected void Session_Start(object sender, EventArgs e)
        {
            // Code that runs when a new session is started
        }

        protected void Application_BeginRequest(object sender, EventArgs e)
        {

        }
        protected void Application_AuthenticateRequest(object sender, EventArgs e)
        {

        }
        protected void Application_Error(object sender, EventArgs e)
        {
        }

        protected void Session_End(object sender, EventArgs e)
        {

        }

        protected void Application_End(object sender, EventArgs e)
        {
            //  Code that runs on application shutdown
        }
        /// <summary>
        /// Maps the MelranexAPI path to the Melranex service through WebServiceHostFactory, which
        /// hosts it with web (REST) bindings.
        /// </summary>
        private void RegisterRoutes(RouteCollection routes)
        {
            routes.Add(
                new ServiceRoute("MelranexAPI", new WebServiceHostFactory(), typeof(Melranex)));
        }
    }
}
