// Stand-in for Chilkat's .NET library (Chilkat.OAuth2): the OAuth2 authorization-code flow with a
// redirect to a listener on 127.0.0.1:ListenPort, the code-for-token exchange and the token refresh,
// over the framework's TcpListener and WebClient.
using System;
using System.Collections.Specialized;
using System.Net;
using System.Net.Sockets;
using System.IO;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

namespace Chilkat
{
    public class OAuth2 : IDisposable
    {
        private TcpListener listener;
        private string state;

        public int ListenPort { get; set; }
        public string AuthorizationEndpoint { get; set; } = "";
        public string TokenEndpoint { get; set; } = "";
        public string AppCallbackUrl { get; set; } = "";
        public string ClientId { get; set; } = "";
        public string ClientSecret { get; set; } = "";
        public string ResponseType { get; set; } = "code";
        public string RedirectAllowHtml { get; set; } = "";
        public bool CodeChallenge { get; set; }
        public string Scope { get; set; } = "";
        public string AccessToken { get; set; } = "";
        public string RefreshToken { get; set; } = "";
        public string AccessTokenResponse { get; private set; } = "";
        public string LastErrorText { get; private set; } = "";
        public bool LastMethodSuccess { get; private set; }

        // 0 idle, 1 waiting for the browser's redirect, 2 waiting for the token, 3 done,
        // 4 access denied, 5 failed before completion (Chilkat's values).
        public int AuthFlowState { get; private set; }

        private string RedirectUri => string.IsNullOrEmpty(AppCallbackUrl) ? "http://localhost:" + ListenPort + "/" : AppCallbackUrl;

        // Starts the listener and returns the URL to open in the browser.
        public string StartAuth()
        {
            try
            {
                state = Guid.NewGuid().ToString("N");
                listener = new TcpListener(IPAddress.Loopback, ListenPort);
                listener.Start();
                AuthFlowState = 1;
                new Thread(WaitForRedirect) { IsBackground = true }.Start();
                LastMethodSuccess = true;
                LastErrorText = "";
                // CodeChallenge is never read, so the URL carries no code_challenge and the token
                // request no code_verifier, whereas Chilkat adds these PKCE parameters when it is
                // true.
                return AuthorizationEndpoint + "?response_type=" + Uri.EscapeDataString(ResponseType)
                       + "&client_id=" + Uri.EscapeDataString(ClientId)
                       + "&redirect_uri=" + Uri.EscapeDataString(RedirectUri)
                       + "&scope=" + Uri.EscapeDataString(Scope)
                       + "&state=" + state;
            }
            catch (Exception ex)
            {
                LastMethodSuccess = false;
                LastErrorText = ex.ToString();
                AuthFlowState = 5;
                return null;
            }
        }

        private void WaitForRedirect()
        {
            try
            {
                using (var tcp = listener.AcceptTcpClient())
                using (var stream = tcp.GetStream())
                {
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    var requestLine = reader.ReadLine() ?? "";
                    var target = requestLine.Split(' ').Length > 1 ? requestLine.Split(' ')[1] : "";
                    var query = System.Web.HttpUtility.ParseQueryString(target.Contains("?") ? target.Substring(target.IndexOf('?') + 1) : "");
                    // The RedirectAllowHtml page goes back to the browser even when the redirect
                    // carries an error or a wrong state; Chilkat answers a denial with its
                    // RedirectDenyHtml page, which this stub lacks.
                    var body = Encoding.UTF8.GetBytes("<html><body>" + RedirectAllowHtml + "</body></html>");
                    var head = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Type: text/html; charset=utf-8\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
                    stream.Write(head, 0, head.Length);
                    stream.Write(body, 0, body.Length);
                    if (query["code"] == null || query["state"] != state)
                    {
                        LastErrorText = query["error_description"] ?? query["error"] ?? "No authorization code in the redirect.";
                        AuthFlowState = 4;
                        return;
                    }
                    AuthFlowState = 2;
                    var ok = RequestToken(new NameValueCollection
                    {
                        ["grant_type"] = "authorization_code", ["code"] = query["code"], ["redirect_uri"] = RedirectUri,
                        ["client_id"] = ClientId, ["client_secret"] = ClientSecret, ["scope"] = Scope
                    });
                    AuthFlowState = ok ? 3 : 5;
                }
            }
            catch (Exception ex)
            {
                if (AuthFlowState < 3) { LastErrorText = ex.ToString(); AuthFlowState = 5; }
            }
            finally
            {
                listener?.Stop();
            }
        }

        public bool RefreshAccessToken()
        {
            return RequestToken(new NameValueCollection
            {
                ["grant_type"] = "refresh_token", ["refresh_token"] = RefreshToken,
                ["client_id"] = ClientId, ["client_secret"] = ClientSecret
            });
        }

        private bool RequestToken(NameValueCollection form)
        {
            try
            {
                using (var web = new WebClient())
                {
                    AccessTokenResponse = Encoding.UTF8.GetString(web.UploadValues(TokenEndpoint, "POST", form));
                }
                var json = JObject.Parse(AccessTokenResponse);
                AccessToken = (string)json["access_token"] ?? "";
                RefreshToken = (string)json["refresh_token"] ?? RefreshToken;
                LastErrorText = "";
                return LastMethodSuccess = AccessToken.Length > 0;
            }
            catch (WebException ex) when (ex.Response != null)
            {
                using (var r = new StreamReader(ex.Response.GetResponseStream())) LastErrorText = r.ReadToEnd();
                return LastMethodSuccess = false;
            }
            catch (Exception ex)
            {
                LastErrorText = ex.ToString();
                return LastMethodSuccess = false;
            }
        }

        public void SleepMs(int millisec) => Thread.Sleep(millisec);

        public bool Cancel()
        {
            listener?.Stop();
            if (AuthFlowState < 3) AuthFlowState = 5;
            return true;
        }

        public void Dispose() => listener?.Stop();
    }
}
