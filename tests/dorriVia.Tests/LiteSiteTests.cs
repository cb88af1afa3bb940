/*
 * Tests of the Lite example site over HTTP, sharing one SiteHost through the LiteSite fixture and
 * checking each page against its own menu file.
 */
using System;
using System.Xml;
using Xunit;

namespace dorriVia.Tests
{
	public sealed class LiteSite : IDisposable
	{
		public readonly SiteHost Host = new SiteHost("src/dorriVia.WebSites.PanelBar.Examples.Lite");

		public void Dispose()
		{
			Host.Dispose();
		}
	}

	public class LiteSiteTests : IClassFixture<LiteSite>
	{
		private readonly SiteHost Site;

		public LiteSiteTests(LiteSite site)
		{
			Site = site.Host;
		}

		[Fact]
		public void StartPageLinksTheThreeExamples()
		{
			string page = Site.Get("_default.aspx");
			for(int n = 1; n <= 3; n++) Assert.Contains("href=\"Example" + n + ".aspx\"", page);
		}

		[Theory, InlineData(1), InlineData(2), InlineData(3)]
		public void ExamplePageDrawsItsOwnMenu(int n)
		{
			XmlDocument menu = new XmlDocument();
			menu.LoadXml(Site.Get("Example" + n + ".xml"));
			// Groups and their items in document order; their count is the length the page's
			// structure array must have.
			XmlNodeList rows = menu.SelectNodes("/Menu/Group|/Menu/Group/Item");
			string page = Site.Get("Example" + n + ".aspx");
			foreach(XmlElement row in rows)
			{
				// A label must appear as element text, and each item's Href as an href attribute.
				Assert.Contains(">" + row.GetAttribute("Label") + "<", page);
				if(row.Name == "Item") Assert.Contains("href=\"" + row.GetAttribute("Href") + "\"", page);
			}
			// For example, 2 groups with 3 items each give new Array(8).
			Assert.Contains("panelBar" + n + "Structure = new Array(" + rows.Count + ");", page);
		}
	}
}
