using System;
using System.Web;

/// <summary>
/// Reads and writes one value of a multi-value cookie.
/// </summary>
public static class CookieDataServer
{
    /// <summary>
    /// Sets the value under the key of the cookie, which expires after the given days.
    /// </summary>
    public static void setCookie(string cookieName, string key, string value, int days)
    {
        HttpCookie cookie = HttpContext.Current.Request.Cookies[cookieName] ?? new HttpCookie(cookieName);
        cookie[key] = value;
        cookie.Expires = DateTime.Now.AddDays(days);
        HttpContext.Current.Response.Cookies.Set(cookie);
    }

    /// <summary>
    /// The value under the key of the cookie, or "" when there is none.
    /// </summary>
    public static string getCookie(string cookieName, string key)
    {
        HttpCookie cookie = HttpContext.Current.Request.Cookies[cookieName];
        return (cookie == null) ? "" : (cookie[key] ?? "");
    }
}
