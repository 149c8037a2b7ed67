using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

namespace MRA.Tests
{
    // A browser for the running MRA app (web/host.sh 005_MRA/src 8005): keeps cookies, follows redirects and
    // posts the current page's form back with its hidden and text fields, as a browser does.
    class WebForm
    {
        public const string Root = "http://127.0.0.1:8005/";
        public const string Db = "Data Source=127.0.0.1;Initial Catalog=SE0085MRA;User ID=sa;Password=sa";
        readonly HttpClient client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() });
        public HttpResponseMessage Response;
        public string Html;

        // Signs in as the test user through the app's log-in page, registering the user there on first use.
        public WebForm SignIn()
        {
            Get("Account/Login.aspx").Post("LoginUser$UserName", "mra-test", "LoginUser$Password", "mra-test-pw", "LoginButton", "Log In");
            if (Response.RequestMessage.RequestUri.AbsolutePath.EndsWith("/Login.aspx"))
                Post("ctl03$UserName", "mra-test", "ctl03$Password", "mra-test-pw", "ctl03$ConfirmPassword", "mra-test-pw", "StepNextButtonButton", "Create User");
            return this;
        }

        public WebForm Get(string path)
        {
            return Send(new HttpRequestMessage(HttpMethod.Get, Root + path));
        }

        // Posts the form back; fields holds the clicked button and any changed values (name suffixes such as
        // "txtRMANo" are matched against the full names of the page's fields).
        public WebForm Post(params string[] fields)
        {
            var form = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(Html, "<input [^>]*>"))
            {
                string type = Attr(m.Value, "type"), name = Attr(m.Value, "name");
                if (name != null && (type == "hidden" || type == "text") && !m.Value.Contains("disabled=")) form[name] = Attr(m.Value, "value") ?? "";
            }
            foreach (Match m in Regex.Matches(Html, "<textarea [^>]*name=\"([^\"]*)\"[^>]*>([^<]*)</textarea>"))
                form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value).TrimStart('\r', '\n');
            for (int i = 0; i < fields.Length; i += 2)
            {
                string key = form.Keys.FirstOrDefault(k => k.EndsWith("$" + fields[i])) ?? FullName(fields[i]);
                form[key] = fields[i + 1];
            }
            string action = WebUtility.HtmlDecode(Attr(Regex.Match(Html, "<form [^>]*>").Value, "action"));
            return Send(new HttpRequestMessage(HttpMethod.Post, new System.Uri(Response.RequestMessage.RequestUri, action))
            {
                Content = new FormUrlEncodedContent(form)
            });
        }

        // The full name of a control that the page renders (buttons included), from its ID.
        string FullName(string id)
        {
            string suffix = id.EndsWith(".x") || id.EndsWith(".y") ? id.Substring(id.Length - 2) : "";
            id = id.Substring(0, id.Length - suffix.Length);
            Match m = Regex.Match(Html, "name=\"([^\"]*\\$)?" + Regex.Escape(id) + "\"");
            return (m.Success ? m.Groups[1].Value : "") + id + suffix;
        }

        public WebForm Send(HttpRequestMessage request)
        {
            Response = client.SendAsync(request).Result;
            Html = Response.Content.ReadAsStringAsync().Result;
            return this;
        }

        // The value of a field whose name ends with id.
        public string Field(string id)
        {
            Match m = Regex.Matches(Html, "<input [^>]*>").Cast<Match>().FirstOrDefault(x => (Attr(x.Value, "name") ?? "").EndsWith(id));
            return m == null ? null : Attr(m.Value, "value") ?? "";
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
