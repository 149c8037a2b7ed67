using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

namespace RENVOBEX.Tests
{
    // A browser for the running RENVOBEX app (web/host.sh 006_RENVOBEX/src 8006): keeps cookies, follows
    // redirects and posts the current page's form back with its hidden fields and the given values.
    class WebForm
    {
        public const string Root = "http://127.0.0.1:8006/";
        public const string Db = "Data Source=127.0.0.1;Initial Catalog=SE0085MSE;User ID=sa;Password=sa";
        public const string User = "renvobex-test";
        readonly HttpClient client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() });
        public HttpResponseMessage Response;
        public byte[] Body;
        public string Html;

        // Signs in as the test user through the app's log-in page, registering the user there on first use.
        public WebForm SignIn()
        {
            Get("Account/Login.aspx").Post("LoginUser$UserName", User, "LoginUser$Password", "renvobex-pw", "LoginUser$LoginButton", "Log In");
            if (Response.RequestMessage.RequestUri.AbsolutePath.EndsWith("/Login.aspx"))
                Post("RegisterUser$ctl03$UserName", User, "RegisterUser$ctl03$Password", "renvobex-pw", "RegisterUser$ctl03$ConfirmPassword", "renvobex-pw",
                    "RegisterUser$CustomNavigationTemplateContainerID0$StepNextButtonButton", "Create User");
            return this;
        }

        public WebForm Get(string path)
        {
            return Send(new HttpRequestMessage(HttpMethod.Get, Root + path));
        }

        // Posts the form back with its hidden fields and the given name/value pairs.
        public WebForm Post(params string[] fields)
        {
            var form = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(Html, "<input [^>]*type=\"hidden\"[^>]*>"))
                form[Attr(m.Value, "name")] = Attr(m.Value, "value") ?? "";
            for (int i = 0; i < fields.Length; i += 2) form[fields[i]] = fields[i + 1];
            string action = WebUtility.HtmlDecode(Attr(Regex.Match(Html, "<form [^>]*>").Value, "action"));
            return Send(new HttpRequestMessage(HttpMethod.Post, new System.Uri(Response.RequestMessage.RequestUri, action))
            {
                Content = new FormUrlEncodedContent(form)
            });
        }

        public WebForm Send(HttpRequestMessage request)
        {
            Response = client.SendAsync(request).Result;
            Body = Response.Content.ReadAsByteArrayAsync().Result;
            Html = System.Text.Encoding.UTF8.GetString(Body);
            return this;
        }

        // The value of the input whose id or name is id.
        public string Field(string id)
        {
            Match m = Regex.Match(Html, "<input [^>]*(id|name)=\"" + Regex.Escape(id) + "\"[^>]*>");
            return m.Success ? Attr(m.Value, "value") ?? "" : null;
        }

        static string Attr(string tag, string name)
        {
            Match m = Regex.Match(tag, " " + name + "=\"([^\"]*)\"");
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
        }

        public static object Sql(string sql, params object[] args)
        {
            using (var con = new SqlConnection(Db))
            using (var cmd = new SqlCommand(sql, con))
            {
                for (int i = 0; i < args.Length; i++) cmd.Parameters.AddWithValue("@p" + i, args[i]);
                con.Open();
                return cmd.ExecuteScalar();
            }
        }
    }
}
