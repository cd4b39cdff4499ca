using System.Net;
using System.Text.RegularExpressions;

namespace SiteClient;

/// <summary>Drives the running site as a browser does: GET a page, then post its form back with
/// the fields it holds, the values a user changed, and the control that posts (a button's name or
/// __EVENTTARGET).</summary>
public class Browser
{
    public static readonly string Site = Environment.GetEnvironmentVariable("SITE_URL") ?? "http://127.0.0.1:8080/WebForms";
    readonly HttpClient http = new(new HttpClientHandler { CookieContainer = new CookieContainer() });
    Uri page;

    public string Html { get; private set; } = "";

    public string Get(string path) => Load(http.GetAsync(Site + "/" + path));

    /// <summary>Posts the form back. <paramref name="control"/> is a submit button's name, or with
    /// <paramref name="eventTarget"/> true a control that posts back by script.</summary>
    public string Post(string control, bool eventTarget = false, params (string Name, string Value)[] changes)
    {
        var fields = new Dictionary<string, string>();
        foreach (Match m in Regex.Matches(Html, @"<input\b[^>]*>"))
        {
            string type = Attr(m.Value, "type") ?? "text", name = Attr(m.Value, "name");
            if (name == null || m.Value.Contains("disabled=") || type is "submit" or "button" or "image") continue;
            if (type is "radio" or "checkbox" && !m.Value.Contains("checked=")) continue;
            fields[name] = Attr(m.Value, "value") ?? "";
        }
        foreach (Match m in Regex.Matches(Html, @"<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline))
        {
            var options = Regex.Matches(m.Groups[2].Value, @"<option\b[^>]*>");
            var chosen = options.FirstOrDefault(o => o.Value.Contains("selected=")) ?? options.FirstOrDefault();
            if (Attr(m.Groups[1].Value, "name") is string name && chosen != null) fields[name] = Attr(chosen.Value, "value") ?? "";
        }
        foreach (var (name, value) in changes) fields[name] = value;
        if (eventTarget) fields["__EVENTTARGET"] = control; else fields[control] = "x";
        var action = WebUtility.HtmlDecode(Regex.Match(Html, @"<form\b[^>]*action=""([^""]*)""").Groups[1].Value);
        return Load(http.PostAsync(new Uri(page, action), new FormUrlEncodedContent(fields)));
    }

    /// <summary>Clicks the link with this text (the <paramref name="index"/>th of them), posting
    /// what its __doPostBack script posts.</summary>
    public string ClickLink(string text, int index = 0, params (string Name, string Value)[] changes)
    {
        var m = Regex.Matches(Html, $@"__doPostBack\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\)"">{text}</a>")[index];
        return Post(m.Groups[1].Value, true, changes.Append(("__EVENTARGUMENT", m.Groups[2].Value)).ToArray());
    }

    /// <summary>The text of the element with this id (in any naming container), tags removed.</summary>
    public string Text(string id)
    {
        var m = Regex.Match(Html, $@"<(\w+)[^>]*\bid=""(?:[^""]*_)?{id}""[^>]*>(.*?)</\1>", RegexOptions.Singleline);
        return m.Success ? WebUtility.HtmlDecode(Regex.Replace(m.Groups[2].Value, "<[^>]*>", "")).Trim() : null;
    }

    /// <summary>The value of the input whose name ends with this, or null.</summary>
    public string Value(string nameEnd)
    {
        var m = Regex.Match(Html, $@"<input\b[^>]*name=""[^""]*{Regex.Escape(nameEnd)}""[^>]*>");
        return m.Success ? Attr(m.Value, "value") ?? "" : null;
    }

    /// <summary>The full name of the field whose name ends with this.</summary>
    public string Name(string nameEnd) =>
        Regex.Match(Html, $@"name=""([^""]*{Regex.Escape(nameEnd)})""").Groups[1].Value;

    public Uri Url => page;

    string Load(Task<HttpResponseMessage> request)
    {
        var response = request.Result;
        page = response.RequestMessage.RequestUri;
        Html = response.Content.ReadAsStringAsync().Result;
        if (!response.IsSuccessStatusCode) throw new HttpRequestException($"{(int)response.StatusCode} {page}\n{Html}");
        return Html;
    }

    static string Attr(string tag, string name)
    {
        var m = Regex.Match(tag, $@"\b{name}=""([^""]*)""");
        return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
    }
}
