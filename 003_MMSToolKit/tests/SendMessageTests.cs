/*
 * Drives the SendMessage page over HTTP like a browser, building each postback from the hidden
 * fields of the previous response so the page's state carries across requests. A send first posts
 * a country change as an event postback, then posts the full form. Results are read from the
 * page's results box and from message files in a temp outbox folder, matched by a fresh GUID
 * subject.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace MMSToolKitTests
{
	// Uses SendMessage.aspx over HTTP as a browser would: a GET, then postbacks that carry the
	// page's hidden fields. The page is served as the README says, at CS_PAGE_URL.
	public class SendMessageTests
	{
		/// <summary>
		/// The environment variable, when set, overrides the local default address.
		/// </summary>
		private readonly string pageUrl = Environment.GetEnvironmentVariable("CS_PAGE_URL") ?? "http://127.0.0.1:8082/SendMessage.aspx";

		private string Post(string page, params string[] fields)
		{
			var form = new System.Collections.Specialized.NameValueCollection();
			// Hidden inputs are copied first, HTML-decoded, so caller fields with the same name
			// replace them; the pattern needs the attribute order name, id, value.
			foreach (Match hidden in Regex.Matches(page, "<input type=\"hidden\" name=\"([^\"]+)\" id=\"[^\"]*\" value=\"([^\"]*)\""))
				form[hidden.Groups[1].Value] = WebUtility.HtmlDecode(hidden.Groups[2].Value);
			// Fields come as name/value pairs; an odd count throws when reading fields[i + 1].
			for (int i = 0; i < fields.Length; i += 2)
				form[fields[i]] = fields[i + 1];
			using (var client = new WebClient())
				return System.Text.Encoding.UTF8.GetString(client.UploadValues(pageUrl, form));
		}

		private static string[] Options(string page, string list)
		{
			// The lazy match stops at the first closing select; a list not found gives an empty
			// string and so an empty array.
			string html = Regex.Match(page, "<select name=\"" + list + "\".*?</select>", RegexOptions.Singleline).Value;
			// Sorting makes the comparisons independent of the page's option order.
			return Regex.Matches(html, "<option[^>]*>([^<]*)</option>").Cast<Match>().Select(m => m.Groups[1].Value).OrderBy(o => o).ToArray();
		}

		// Changes the country to the Netherlands, then sends with its provider TulpTel on the second device.
		private string Send(string recipient, string subject)
		{
			// Posting with __EVENTTARGET set to cbCountries fills the provider list, so the next
			// post can choose TulpTel.
			string page = Post(new WebClient().DownloadString(pageUrl), "__EVENTTARGET", "cbCountries", "cbCountries", "Netherlands");
			page = Post(page, "cbCountries", "Netherlands", "cbProviders", "TulpTel", "cbDevice", "MM1 Stand-in Phone",
				"cbImage", "3", "txtTo", recipient, "txtFrom", "+31655555555", "txtSubject", subject,
				"txtMessage", "Hello from the C# page", "txtPin", "1234", "btnSend", "Send");
			// The value attribute is optional; without it group 1 is empty and Send returns "".
			return Regex.Match(page, "<input type=\"text\" (?:value=\"([^\"]*)\" )?readonly=\"ReadOnly\" name=\"txtResults\"").Groups[1].Value;
		}

		private static string Outbox(string subject)
		{
			string folder = Path.Combine(Path.GetTempPath(), "MMSOutbox");
			// Null when the folder is missing or no file has the subject; two matching files make
			// SingleOrDefault throw.
			return Directory.Exists(folder) ? Directory.GetFiles(folder).Select(File.ReadAllText).SingleOrDefault(m => m.Contains("Subject: " + subject)) : null;
		}

		[Fact]
		public void Lists_ShowTheDeviceAndCountries_AndChangingTheCountryListsItsProviders()
		{
			string page = new WebClient().DownloadString(pageUrl);
			Assert.Equal(new[] { "MM1 Stand-in Modem", "MM1 Stand-in Phone" }, Options(page, "cbDevice"));
			Assert.Equal(new[] { "Belgium", "Netherlands" }, Options(page, "cbCountries"));
			Assert.Empty(Options(page, "cbProviders"));

			page = Post(page, "__EVENTTARGET", "cbCountries", "cbCountries", "Belgium");
			Assert.Contains("<option selected=\"selected\" value=\"Belgium\">", page);
			Assert.Equal(new[] { "Brabantel" }, Options(page, "cbProviders"));
		}

		[Fact]
		public void Send_GoesOutThroughTheDevice_WithTheChosenProvidersConfig()
		{
			string subject = Guid.NewGuid().ToString();
			Assert.Equal("0 : Success", Send("+31666666666", subject));
			string message = Outbox(subject);
			Assert.Contains("Device: MM1 Stand-in Phone", message);
			Assert.Contains("MMSC: http://mmsc.tulptel.example/mms", message);
			Assert.Contains("To: +31666666666", message);
			Assert.Contains("From: +31655555555", message);
			Assert.Contains("Text: Hello from the C# page", message);
			Assert.Contains("Attachment: img3.gif", message);
		}

		[Fact]
		public void Send_WithoutTo_ShowsANonZeroCodeAndItsDescription()
		{
			string subject = Guid.NewGuid().ToString();
			// Expects a code of 1 or more, then a description that mentions the recipient.
			Assert.Matches(@"^[1-9]\d* : \w.*recipient", Send("", subject));
			Assert.Null(Outbox(subject));
		}
	}
}
