/*
 * Unit tests of PanelBarLite with no page or server: each test writes a menu to a temporary file,
 * sets it as SourceXML and renders the bar straight into a string.
 */
using System;
using System.Drawing;
using System.IO;
using System.Web.UI;
using dorriVia.WebControls;
using Xunit;

namespace dorriVia.Tests
{
	public class PanelBarLiteTests
	{
		/// <summary>
		/// Wraps the given Group elements in a Menu root and returns the temporary path, for use as
		/// SourceXML.
		/// </summary>
		private static string MenuFile(string groups)
		{
			string path = Path.GetTempFileName();
			File.WriteAllText(path, "<Menu>" + groups + "</Menu>");
			return path;
		}

		private static string Render(PanelBarLite bar)
		{
			StringWriter text = new StringWriter();
			bar.RenderControl(new HtmlTextWriter(text));
			return text.ToString();
		}

		[Fact]
		public void RenderingWithoutIdThrows()
		{
			// No ID is set; Assert.Throws requires exactly Exception, not a subclass.
			Assert.Throws<Exception>(() => Render(new PanelBarLite()));
		}

		[Fact]
		public void FourGroupsThrowFromSourceXml()
		{
			string path = MenuFile("<Group Label='a'/><Group Label='b'/><Group Label='c'/><Group Label='d'/>");
			// Four groups must be refused as soon as SourceXML is set, before any render.
			Assert.Throws<Exception>(() => new PanelBarLite().SourceXML = path);
		}

		[Fact]
		public void MissingDriveLetterFileThrowsFileNotFound()
		{
			// The path starts with a drive letter that does not exist, and the expected exception
			// is FileNotFoundException.
			Assert.Throws<FileNotFoundException>(() => new PanelBarLite().SourceXML = "X:\\missing\\menu.xml");
		}

		[Fact]
		public void LabelIsEscapedInScript()
		{
			PanelBarLite bar = new PanelBarLite();
			bar.ID = "bar";
			bar.SourceXML = MenuFile("<Group Label='Say &quot;hi&quot; &lt;b&gt;'><Item Label=\"it's\" Href='a.aspx'/></Group>");
			string html = Render(bar);
			Assert.Contains("barStructure[0] = new drateDexPanelbarGroup(\"Say \\u0022hi\\u0022 \\u003cb\\u003e\",'','');", html);
			// Index 1 follows the group at 0, because groups and items share one flat array; the
			// apostrophe is escaped too.
			Assert.Contains("barStructure[1] = new drateDexPanelbarItem(\"it\\u0027s\",\"a.aspx\",'');", html);
		}

		[Fact]
		public void ColoursReachCssAndScript()
		{
			PanelBarLite bar = new PanelBarLite();
			bar.ID = "bar";
			bar.SourceXML = MenuFile("<Group Label='g'><Item Label='i' Href='a.aspx'/></Group>");
			bar.HeaderColor = Color.White;
			bar.HeaderBackColor = ColorTranslator.FromHtml("#00257C");
			bar.MenuBorderColor = ColorTranslator.FromHtml("#40401D");
			bar.ItemColor = ColorTranslator.FromHtml("#3F3D3D");
			bar.ItemBackColorOver = ColorTranslator.FromHtml("#AAAAAA");
			string html = Render(bar);
			Assert.Contains("border-left:1px solid #40401D;", html);
			Assert.Contains("background-color: #00257C;color: White;", html);
			Assert.Contains("color: #3F3D3D;", html);
			// The constructor takes the colours in a fixed order, with '' for each one left unset.
			Assert.Contains("new drateDexPanelbarClass(\"bar\",barStructure,'White','','#00257C','','#40401D','','1px','','#AAAAAA');", html);
		}
	}
}
