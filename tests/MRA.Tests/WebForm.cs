using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;

// A browser for a running WebForms app (web/host.sh): keeps cookies, follows redirects unless told not to, and
// posts the current page's form back with its hidden and text fields, as a browser does. Linked into the MRA,
// RENVOBEX and TELSAREX tests; each gives the app's address (Root) and catalog (Database) in its own part.
partial class WebForm
{
    public const string User = "web-test";
    readonly HttpClient client;
    public HttpResponseMessage Response;
    public byte[] Body;
    public string Html;
    public string ContentType => Response.Content.Headers.ContentType?.MediaType;

    public WebForm(bool redirects = true)
    {
        client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = redirects })
        { Timeout = TimeSpan.FromMinutes(3) };
    }

    // Signs in as the test user through the app's log-in page, registering the user there on first use.
    public WebForm SignIn()
    {
        Get("Account/Login.aspx").Post("LoginUser$UserName", User, "LoginUser$Password", User + "-pw", "LoginButton", "Log In");
        if (Response.RequestMessage.RequestUri.AbsolutePath.EndsWith("/Login.aspx"))
            Post("ctl03$UserName", User, "ctl03$Password", User + "-pw", "ctl03$ConfirmPassword", User + "-pw", "StepNextButtonButton", "Create User");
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
        return Send(new HttpRequestMessage(HttpMethod.Post, new Uri(Response.RequestMessage.RequestUri, action))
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
        Body = Response.Content.ReadAsByteArrayAsync().Result;
        Html = Encoding.UTF8.GetString(Body);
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
        using (var con = new SqlConnection(Database))
        using (var cmd = new SqlCommand(sql, con))
        {
            for (int i = 0; i < args.Length; i++) cmd.Parameters.AddWithValue("@p" + i, args[i] ?? DBNull.Value);
            con.Open();
            return cmd.ExecuteScalar();
        }
    }
}
