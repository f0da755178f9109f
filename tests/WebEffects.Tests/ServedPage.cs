using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;

namespace WebEffects.Tests
{
    /// <summary>
    /// Drives one page of the served apps as a browser would: it GETs the page, then posts the
    /// form back with its fields and the clicked button or chosen item. BACKEND_URL names the
    /// server (http://127.0.0.1:8080 by default).
    /// </summary>
    public class ServedPage
    {
        public static readonly string Root = Environment.GetEnvironmentVariable("BACKEND_URL") ?? "http://127.0.0.1:8080";
        public readonly HttpClient Client = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() });
        private Uri url;
        public string Html;

        public ServedPage(string path)
        {
            url = new Uri(Root + path);
            Html = Client.GetStringAsync(url).Result;
        }

        /// <summary>Posts the form back; button may be null, fields are name, value pairs.</summary>
        public string Click(string button, params string[] fields)
        {
            var form = new Dictionary<string, string>();
            foreach (Match tag in Regex.Matches(Html, "<input (?:[^>\"]|\"[^\"]*\")*>"))
            {
                string name = Attr(tag.Value, "name"), type = Attr(tag.Value, "type");
                if (name == button || (name != null && type != "submit" && (type != "radio" || tag.Value.Contains("checked="))))
                    form[name] = Attr(tag.Value, "value") ?? "";
            }
            for (int i = 0; i < fields.Length; i += 2)
                form[fields[i]] = fields[i + 1];
            url = new Uri(url, Attr(Regex.Match(Html, "<form [^>]*>").Value, "action"));
            Html = Client.PostAsync(url, new FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result;
            return Html;
        }

        /// <summary>Chooses an item of a list that posts back when changed.</summary>
        public string Choose(string list, int index, string item)
        {
            return Click(null, list, item, "__EVENTTARGET", list + "_" + index);
        }

        public static string Attr(string tag, string name)
        {
            Match value = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"", RegexOptions.IgnoreCase);
            return value.Success ? WebUtility.HtmlDecode(value.Groups[1].Value) : null;
        }
    }
}
