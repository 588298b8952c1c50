<%@ WebHandler Language="C#" Class="ApiToken" %>
using System;
using System.Web;

// Test hook, copied into the deployed site by SiteFixture only: keeps a REST API login token as the API's Login
// does (HttpRuntime.Cache, key = token, value RESTMelranex.LoginDetails) and answers the token. The API's own Login
// stays behind the licence check, which the file-server stand-in refuses.
public class ApiToken : IHttpHandler
{
    public bool IsReusable { get { return true; } }

    public void ProcessRequest(HttpContext context)
    {
        string token = Guid.NewGuid().ToString();
        HttpRuntime.Cache.Insert(token, new RESTMelranex.LoginDetails { UserId = context.Request["UserID"], UserName = context.Request["UserName"] },
            null, DateTime.UtcNow.AddMinutes(20), System.Web.Caching.Cache.NoSlidingExpiration);
        context.Response.ContentType = "text/plain";
        context.Response.Write(token);
    }
}
