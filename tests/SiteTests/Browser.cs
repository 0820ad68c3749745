using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

/// <summary>
/// Drives the pages as a browser does: keeps the cookies, follows redirects, and posts the form
/// back with its fields (hidden ones included) and the clicked button.
/// </summary>
public class Browser
{
    readonly CookieContainer cookies = new CookieContainer();
    readonly string baseUrl;
    public string Html = "";
    public Uri Url;
    /// <summary>The Location of the first redirect of the last request, or null.</summary>
    public string Redirect;

    public Browser(string baseUrl) { this.baseUrl = baseUrl; }

    public Browser Get(string path) { return Send(new Uri(new Uri(baseUrl), path), null); }

    /// <summary>Posts the form with the fields changed by the values ("name suffix", value).</summary>
    public Browser Post(params string[] values)
    {
        var fields = Form();
        for (int i = 0; i < values.Length; i += 2)
            fields[Name(values[i])] = values[i + 1];
        string body = string.Join("&", fields.Select(f => HttpUtility.UrlEncode(f.Key) + "=" + HttpUtility.UrlEncode(f.Value)));
        return Send(Url, body);
    }

    /// <summary>Clicks an image button (name.x and name.y are posted).</summary>
    public Browser ClickImage(string id, params string[] values)
    {
        string name = Name(id);
        return Post(values.Concat(new[] { name + ".x", "5", name + ".y", "5" }).ToArray());
    }

    /// <summary>Clicks a submit button.</summary>
    public Browser Click(string id, params string[] values)
    {
        string name = Name(id);
        string value = Regex.Match(Html, "name=\"" + Regex.Escape(name) + "\"[^>]*value=\"([^\"]*)\"").Groups[1].Value;
        return Post(values.Concat(new[] { name, HttpUtility.HtmlDecode(value) }).ToArray());
    }

    /// <summary>Posts back for an AutoPostBack control after setting its value.</summary>
    public Browser Change(string id, string value, params string[] values)
    {
        return Post(values.Concat(new[] { id, value, "__EVENTTARGET", Name(id) }).ToArray());
    }

    /// <summary>The full name of the field whose name is or ends with the given id.</summary>
    public string Name(string id)
    {
        if (id.StartsWith("__") || id.Contains("$") || id.EndsWith(".x") || id.EndsWith(".y")) return id;
        var match = Regex.Match(Html, "name=\"([^\"]*\\$" + Regex.Escape(id) + ")\"");
        return match.Success ? match.Groups[1].Value : id;
    }

    /// <summary>The form's fields as a browser would post them, buttons left out.</summary>
    public Dictionary<string, string> Form()
    {
        var fields = new Dictionary<string, string>();
        foreach (Match input in Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase))
        {
            string tag = input.Value, name = Attr(tag, "name"), type = (Attr(tag, "type") ?? "text").ToLower();
            if (name == null || type == "submit" || type == "image" || type == "button") continue;
            if ((type == "checkbox" || type == "radio") && !tag.Contains("checked")) continue;
            fields[name] = Attr(tag, "value") ?? (type == "checkbox" ? "on" : "");
        }
        foreach (Match select in Regex.Matches(Html, "<select([^>]*)name=\"([^\"]*)\"([^>]*)>(.*?)</select>", RegexOptions.Singleline))
        {
            var options = Regex.Matches(select.Groups[4].Value, "<option[^>]*>").Cast<Match>().Select(m => m.Value).ToList();
            // A list box (size > 1) posts nothing while no item is chosen; a drop-down its first item.
            bool listBox = Regex.IsMatch(select.Groups[1].Value + select.Groups[3].Value, "size=\"([2-9]|\\d\\d)");
            string chosen = options.FirstOrDefault(o => o.Contains("selected")) ?? (listBox ? null : options.FirstOrDefault());
            if (chosen != null) fields[select.Groups[2].Value] = Attr(chosen, "value");
        }
        foreach (Match area in Regex.Matches(Html, "<textarea[^>]*name=\"([^\"]*)\"[^>]*>(.*?)</textarea>", RegexOptions.Singleline))
            fields[area.Groups[1].Value] = HttpUtility.HtmlDecode(area.Groups[2].Value.TrimStart('\r', '\n', '\t'));
        fields["__EVENTTARGET"] = "";
        return fields;
    }

    /// <summary>The inner text of the element with the id (or id suffix), tags removed.</summary>
    public string Text(string id)
    {
        var match = Regex.Match(Html, "<(\\w+)[^>]*id=\"(?:[^\"]*_)?" + Regex.Escape(id) + "\"[^>]*>(.*?)</\\1>", RegexOptions.Singleline);
        return HttpUtility.HtmlDecode(Regex.Replace(match.Groups[2].Value, "<[^>]*>", "")).Trim();
    }

    /// <summary>The value of the field whose name ends with the id.</summary>
    public string Value(string id)
    {
        string value;
        return Form().TryGetValue(Name(id), out value) ? value : null;
    }

    static string Attr(string tag, string attribute)
    {
        var match = Regex.Match(tag, "\\s" + attribute + "=\"([^\"]*)\"", RegexOptions.IgnoreCase);
        return match.Success ? HttpUtility.HtmlDecode(match.Groups[1].Value) : null;
    }

    Browser Send(Uri url, string body)
    {
        Redirect = null;
        for (int hop = 0; hop < 5; hop++)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.CookieContainer = cookies;
            request.AllowAutoRedirect = false;
            if (body != null)
            {
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";
                byte[] data = Encoding.UTF8.GetBytes(body);
                using (var stream = request.GetRequestStream()) stream.Write(data, 0, data.Length);
            }
            HttpWebResponse response;
            try { response = (HttpWebResponse)request.GetResponse(); }
            catch (WebException e) when (e.Response != null) { response = (HttpWebResponse)e.Response; }
            using (response)
            {
                Url = url;
                Html = new StreamReader(response.GetResponseStream(), Encoding.UTF8).ReadToEnd();
                string location = response.Headers["Location"];
                if ((int)response.StatusCode / 100 != 3 || location == null)
                {
                    if ((int)response.StatusCode >= 500) throw new Exception("Server error at " + url + ":\n" + Html);
                    return this;
                }
                Redirect = Redirect ?? location;
                url = new Uri(url, location);
                body = null;
            }
        }
        return this;
    }
}
