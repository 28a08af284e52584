using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// A browser for the tests: keeps the session cookie, the last page and its hidden fields, so a
/// postback sends back __VIEWSTATE and __EVENTVALIDATION as a browser does. Redirects are not
/// followed: Location tells where the page sent the browser.
/// </summary>
public class Site
{
	public static readonly string Url = Environment.GetEnvironmentVariable("SITE_URL") ?? "http://127.0.0.1:8080/";
	readonly HttpClient http = new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = false }) { BaseAddress = new Uri(Url) };
	public HttpResponseMessage Response;
	public byte[] Body;
	public string Html;

	public string Location { get { return Response.Headers.Location == null ? null : Response.Headers.Location.ToString(); } }

	public string Get(string path)
	{
		return Send(new HttpRequestMessage(HttpMethod.Get, path));
	}

	/// <summary>Posts the last page's hidden fields with the given name, value pairs.</summary>
	public string Post(string path, params string[] fields)
	{
		return Send(new HttpRequestMessage(HttpMethod.Post, path) { Content = new FormUrlEncodedContent(Form(fields)) });
	}

	/// <summary>A postback raised by a link or an AutoPostBack control, as __doPostBack sends it.</summary>
	public string PostBack(string path, string target, string argument, params string[] fields)
	{
		List<string> all = new List<string> { "__EVENTTARGET", target, "__EVENTARGUMENT", argument };
		all.AddRange(fields);
		return Post(path, all.ToArray());
	}

	/// <summary>A multipart post of the hidden fields, the given fields and one file.</summary>
	public string Upload(string path, string fileField, string fileName, string contentType, byte[] bytes, params string[] fields)
	{
		MultipartFormDataContent content = new MultipartFormDataContent();
		foreach (KeyValuePair<string, string> field in Form(fields))
			content.Add(new StringContent(field.Value), field.Key);
		ByteArrayContent file = new ByteArrayContent(bytes);
		file.Headers.TryAddWithoutValidation("Content-Type", contentType);
		content.Add(file, fileField, fileName);
		return Send(new HttpRequestMessage(HttpMethod.Post, path) { Content = content });
	}

	Dictionary<string, string> Form(string[] fields)
	{
		Dictionary<string, string> form = new Dictionary<string, string>();
		foreach (Match m in Regex.Matches(Html ?? "", "<input type=\"hidden\" name=\"([^\"]+)\"[^>]*?value=\"([^\"]*)\""))
			form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
		for (int i = 0; i < fields.Length; i += 2)
			form[fields[i]] = fields[i + 1];
		return form;
	}

	string Send(HttpRequestMessage request)
	{
		Response = http.SendAsync(request).Result;
		Body = Response.Content.ReadAsByteArrayAsync().Result;
		string text = System.Text.Encoding.UTF8.GetString(Body);
		if (Response.StatusCode == HttpStatusCode.OK)
			Html = text;
		return text;
	}
}
