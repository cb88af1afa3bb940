/*
 * Tests of the C# example site over HTTP, against one SiteHost that the CSharpSite fixture shares
 * across the whole test class. Each test first loads Default.aspx, then posts it back with the
 * menu bar "PanelBar" as event target to open an example. It checks the returned HTML with regular
 * expressions, comparing where matches fall to check their order.
 */
using System;
using System.Text.RegularExpressions;
using Xunit;

namespace dorriVia.Tests
{
	/// <summary>
	/// xUnit creates this fixture once for CSharpSiteTests and disposes it after the class's last
	/// test, which stops the server.
	/// </summary>
	public sealed class CSharpSite : IDisposable
	{
		public readonly SiteHost Host = new SiteHost("src/dorriVia.Examples.PanelBar.CSharp");

		public void Dispose()
		{
			Host.Dispose();
		}
	}

	public class CSharpSiteTests : IClassFixture<CSharpSite>
	{
		private readonly SiteHost Site;

		public CSharpSiteTests(CSharpSite site)
		{
			Site = site.Host;
		}

		/// <summary>
		/// Examples are numbered from one here but posted from zero: example 5 is opened with
		/// argument "4", matching the links 0 to 15 that Default.aspx renders.
		/// </summary>
		private string Open(int example)
		{
			// A fresh GET comes first so the postback carries that page's own hidden fields.
			return Site.PostBack("Default.aspx", Site.Get("Default.aspx"), "PanelBar", (example - 1).ToString());
		}

		/// <summary>
		/// Returns the index of the first match, or fails the test with the pattern as message;
		/// tests compare these indexes to check order in the HTML.
		/// </summary>
		private static int At(string page, string pattern)
		{
			Match m = Regex.Match(page, pattern);
			Assert.True(m.Success, pattern);
			return m.Index;
		}

		[Fact]
		public void DefaultShowsTheSixteenItemsAndTheSharedScriptFirst()
		{
			string page = Site.Get("Default.aspx");
			// The quotes inside the rendered link are HTML-encoded as &#39;, so the pattern
			// matches that encoded form.
			MatchCollection links = Regex.Matches(page, "__doPostBack\\(&#39;PanelBar&#39;,&#39;(\\d+)&#39;\\)");
			Assert.Equal(16, links.Count);
			for(int k = 0; k < 16; k++) Assert.Equal(k.ToString(), links[k].Groups[1].Value);
			// The shared class script must appear before the structure array that uses it.
			Assert.True(At(page, "function drateDexPanelbarClass") < At(page, "Structure = new Array"));
		}

		/// <summary>
		/// Example 5 must show its bar script after the shared class, the formatted markup, menu
		/// file and C# code, its text, and each of the four images with its file name.
		/// </summary>
		private static void AssertShowsExample5(string page)
		{
			Assert.True(At(page, "function drateDexPanelbarClass") < At(page, "new drateDexPanelbarClass\\(\"\\w+_panelbar5\""));
			Assert.Contains("<span class=\"html\">&lt;dratedex:PanelBar</span>", page);
			Assert.Contains("<span class=\"html\">&lt;Menu</span>", page);
			Assert.Contains("<span class=\"kwrd\">namespace</span> dorriVia.Examples.PanelBar.CSharp._5 {", page);
			Assert.Contains("Every item of the menu file names an image", page);
			foreach(string image in new string[] {"inbox", "sent", "folder", "page"})
				Assert.Contains("<img src='/Images/5/" + image + ".gif'><br>" + image + ".gif", page);
		}

		[Fact]
		public void MenuClickShowsItsExampleAndAPostBackKeepsIt()
		{
			string page = Open(5);
			AssertShowsExample5(page);
			// A plain postback with empty target and argument must still show example 5, so the
			// chosen example has to survive the round trip.
			AssertShowsExample5(Site.PostBack("Default.aspx", page, "", ""));
		}

		[Fact]
		public void EffectListPutsTheChosenFilterIntoTheScript()
		{
			string page = Open(13);
			// Group 1 is the radio's field name and group 2 the control that the delayed
			// __doPostBack targets; the doubled backslashes match the escaped quote inside
			// onclick.
			Match radio = Regex.Match(page, "name=\"([^\"]+)\" value=\"Blinds\" onclick=\"setTimeout\\(&#39;__doPostBack\\(\\\\&#39;(\\w+)");
			// Posts as the browser would after the click: the radio's target, with its field set
			// to Blinds.
			page = Site.PostBack("Default.aspx", page, radio.Groups[2].Value, "", radio.Groups[1].Value, "Blinds");
			// The filter name must fall on the same line as bar 13's constructor call.
			At(page, "new drateDexPanelbarClass\\(\"\\w+_panelbar13\"[^\\n]*'progid:DXImageTransform.Microsoft.Blinds\\(\\)'");
		}

		[Fact]
		public void Example14ShowsBarsFromMarkupXmlAndCode()
		{
			string page = Open(14);
			// Each of the bars _1 to _3 needs its own constructor call.
			for(int n = 1; n <= 3; n++) At(page, "new drateDexPanelbarClass\\(\"\\w+_panelbar14_" + n + "\"");
			Assert.Contains(">Red text</a>", page);
			Assert.Contains(">Item A</a>", page);
			Assert.Contains(">Item 5</a>", page);
		}

		[Fact]
		public void Example15ShowsSearchOptionsInsideItsItems()
		{
			string page = Open(15);
			// Each option must lie between its own item's id and the next item's id, which shows
			// it is rendered inside that item.
			int date = At(page, "Within the last week"), size = At(page, "Small \\(less than 100 KB\\)"), more = At(page, "Search tape backup");
			Assert.True(At(page, "_panelbar15_Item1\"") < date && date < At(page, "_panelbar15_Item2\""));
			Assert.True(At(page, "_panelbar15_Item3\"") < size && size < At(page, "_panelbar15_Item4\""));
			Assert.True(At(page, "_panelbar15_Item5\"") < more);
		}

		[Fact]
		public void Example16ShowsTheNestedBarInTheFirstGroupsSecondItem()
		{
			string page = Open(16);
			// The nested bar's table must fall between items 2 and 3 of bar 16_1.
			int nested = At(page, "<table [^>]*id=\"\\w+_panelbar16_2\"");
			Assert.True(At(page, "_panelbar16_1_Item2\"") < nested && nested < At(page, "_panelbar16_1_Item3\""));
		}
	}
}
