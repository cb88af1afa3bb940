/*
 * Tests of the full PanelBar control. Most tests build a bar in code, render it to a string and
 * match the HTML. The last few load the markup in headless Chromium through Browse and read a
 * value that the bar's scripts produce. Groups and items share one index sequence in the structure
 * array: for groups A(A1, A2) and B(B1) the indexes are 0, 1, 2, 3, 4.
 */
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using dorriVia.WebControls;
using Xunit;

namespace dorriVia.Tests
{
	public class PanelBarTests
	{
		/// <summary>
		/// Each string array is one group: its first entry is the group label and the rest are item
		/// labels. The bar gets ID "pb" on a new Page whose event validation is off.
		/// </summary>
		private static PanelBar Bar(params string[][] groups)
		{
			Page page = new Page();
			page.EnableEventValidation = false;
			PanelBar bar = new PanelBar();
			bar.ID = "pb";
			page.Controls.Add(bar);
			foreach(string[] labels in groups)
			{
				PanelBarGroupControl group = new PanelBarGroupControl();
				group.Label = labels[0];
				for(int i = 1; i < labels.Length; i++)
				{
					PanelBarItemControl item = new PanelBarItemControl();
					item.Label = labels[i];
					group.GroupStructure.Add(item);
				}
				bar.MenuStructure.Add(group);
			}
			return bar;
		}

		private static string Render(Control control)
		{
			StringWriter writer = new StringWriter();
			control.RenderControl(new HtmlTextWriter(writer));
			return writer.ToString();
		}

		/// <summary>
		/// Loads the markup in headless Chromium, runs the actions once the page has loaded and reads
		/// the expression three seconds later; returns the page's script errors, a bar and that value.
		/// </summary>
		private static string Browse(string markup, string actions, string expression)
		{
			// A random name keeps each call's file, and its browser profile folder, apart from the
			// others.
			string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".html");
			// window.onerror appends every script error to the title, and the expression's value
			// follows a "|". A result that starts with "|" therefore means no script failed. The
			// actions run 100 ms after load and the expression 3000 ms after load.
			File.WriteAllText(file, "<html><head><script>window.onerror = function(m) { document.title += m; };</script></head><body>" + markup
				+ "<script>window.addEventListener('load', function() { setTimeout(function() { " + actions + " }, 100); setTimeout(function() { document.title += '|' + (" + expression + "); }, 3000); });</script></body></html>");
			// --virtual-time-budget lets the page's timers run before --dump-dom prints the DOM,
			// so the 3-second timer has fired by then.
			ProcessStartInfo start = new ProcessStartInfo("chromium", "--headless --no-sandbox --disable-gpu --no-first-run --disable-background-networking --disable-component-update --disable-sync --user-data-dir=" + file + ".profile --virtual-time-budget=10000 --dump-dom file://" + file);
			start.UseShellExecute = false;
			start.RedirectStandardOutput = true;
			using(Process chromium = Process.Start(start))
			{
				string dom = chromium.StandardOutput.ReadToEnd();
				chromium.WaitForExit();
				// The title text is HTML-encoded in the dumped DOM, hence the decode.
				return WebUtility.HtmlDecode(Regex.Match(dom, "<title>(.*)</title>").Groups[1].Value);
			}
		}

		[Fact]
		public void MenuFileRendersIdsStructureAndConstructor()
		{
			string file = Path.GetTempFileName();
			File.WriteAllText(file, "<Menu><Group Label=\"A\" Image=\"a.gif\" Image2=\"a2.gif\"><Item Label=\"A1\" Href=\"a1.aspx\"/><Item Label=\"A2\" Href=\"a2.aspx\"/></Group><Group Label=\"B\"><Item Label=\"B1\" Href=\"b1.aspx\"/></Group></Menu>");
			PanelBar bar = Bar();
			bar.SourceXML = file;
			string html = Render(bar);

			Assert.Contains("function drateDexPanelbarClass", html);
			// Group A is index 0, A1 and A2 are 1 and 2, group B is 3 and B1 is 4.
			Assert.Contains("id=\"pb_Item0\"", html);
			Assert.Contains("id=\"pb_Group0\"", html);
			// The item link keeps its href and passes its structure index to onClick.
			Assert.Contains("<a href=\"a2.aspx\" onclick=\"return pb.onClick(2);\">A2</a>", html);
			Assert.Contains("id=\"pb_Group3\"", html);
			Assert.Contains("pbStructure = new Array(5);", html);
			Assert.Contains("pbStructure[0] = new drateDexPanelbarGroup(\"A\",'a.gif','','a2.gif','','');", html);
			Assert.Contains("pbStructure[4] = new drateDexPanelbarItem(\"B1\",\"b1.aspx\",'','','');", html);
			Match call = Regex.Match(html, @"var pb = new drateDexPanelbarClass\(([^)]*)\);\s*pb.Initialize\(\);");
			// The constructor takes 16 arguments; splitting on commas works only because no
			// argument here contains one.
			Assert.Equal(16, call.Groups[1].Value.Split(',').Length);
		}

		[Fact]
		public void MarkupGroupsRenderAsCodeGroups()
		{
			PanelBar parsed = Bar();
			PanelBarGroupControl group = new PanelBarGroupControl();
			group.Label = "G";
			PanelBarItemControl item = new PanelBarItemControl();
			item.Label = "I";
			((IParserAccessor)group).AddParsedSubObject(new LiteralControl(" "));
			((IParserAccessor)group).AddParsedSubObject(item);
			((IParserAccessor)parsed).AddParsedSubObject(new Control());
			((IParserAccessor)parsed).AddParsedSubObject(group);

			// The parser drops the literal and the plain Control, so the parsed bar must render
			// exactly like one built in code.
			Assert.Equal(Render(Bar(new string[] {"G", "I"})), Render(parsed));
		}

		[Fact]
		public void PostBackOfSecondGroupItemRaisesItsItemId()
		{
			PanelBar bar = Bar(new string[] {"A", "A1", "A2"}, new string[] {"B", "B1", "B2"});
			// Takes the postback argument from B1's link, whose structure index is 4. ItemId
			// counts only items, from zero across groups (A1 0, A2 1, B1 2), hence the expected 2.
			string link = Regex.Match(Render(bar), @"__doPostBack\(&#39;pb&#39;,&#39;(\d+)&#39;\)"" onclick=""return pb.onClick\(4\);"">B1").Groups[1].Value;
			int clicked = -1;
			bar.OnItemClick += delegate(PanelBar.ItemClickEventArgs e) { clicked = e.ItemId; };
			((IPostBackEventHandler)bar).RaisePostBackEvent(link);
			Assert.Equal(2, clicked);
		}

		[Fact]
		public void NoJavascriptOutputKeepsOnlyTheBarsScriptAndEffectReachesIt()
		{
			PanelBar bar = Bar(new string[] {"A", "A1"});
			// With NoJavascriptOutput the shared class and the scroller functions are left out.
			// The bar's own constructor call and Initialize remain and still carry the chosen
			// effect.
			bar.NoJavascriptOutput = true;
			bar.ExpandEffect = PanelBar.ExpandEffects.Fade;
			string html = Render(bar);
			Assert.DoesNotContain("function drateDexPanelbarClass", html);
			Assert.DoesNotContain("ScrollGroup = function", html);
			Assert.Contains("'progid:DXImageTransform.Microsoft.Fade()'", html);
			Assert.Contains("pb.Initialize();", html);
		}

		[Fact]
		public void ControlInItemRendersInsideIt()
		{
			PanelBar bar = Bar(new string[] {"A", "A1", "A2"});
			PanelBarGroupControl group = (PanelBarGroupControl)bar.MenuStructure[0];
			((PanelBarItemControl)group.GroupStructure[0]).Controls.Add(new LiteralControl("<i>inside</i>"));
			// The literal must come after the link and a br, inside item 1's cell, just before
			// that item's table closes.
			Assert.Matches("id=\"pb_Item1\"[^>]*>(<[^i][^>]*>)*<a [^>]*>A1</a><br><i>inside</i></td></tr></table>", Render(bar));
		}

		[Fact]
		public void SingleExpandedMenuRendersOnlyTheFirstGroupOpen()
		{
			PanelBar bar = Bar(new string[] {"A", "A1"}, new string[] {"B", "B1"});
			bar.SingleExpandedMenu = true;
			string html = Render(bar);
			// Group B's table is pb_Group2 because A and its one item take 0 and 1.
			Assert.Contains("id=\"pb_Group0\" cellpadding=\"0\" cellspacing=\"0\" width=\"100%\" style=\"display: block;", html);
			Assert.Contains("id=\"pb_Group2\" cellpadding=\"0\" cellspacing=\"0\" width=\"100%\" style=\"display: none;", html);
		}

		[Fact]
		public void GroupScrollersWrapEachGroupInAPositionedContainerWithArrows()
		{
			PanelBar bar = Bar(new string[] {"A", "A1", "A2"});
			bar.GroupScrollers = true;
			bar.GroupHeight = 60;
			string html = Render(bar);
			Assert.Contains("ScrollGroup = function", html);
			// Each group's table sits in a scroller div inside a container that is GroupHeight px
			// tall with overflow hidden, and the arrows follow the containers.
			Assert.Contains("<div id=\"pb_GroupContainer0\" style=\"position: relative; height: 60px; overflow: hidden;\"><div id=\"pb_GroupScroller0\"", html);
			Assert.Contains("</table></div></div><div id=\"pb_ScrollerUp0\"", html);
			// Hovering calls ScrollGroup with the group index and a step of -2 px.
			Assert.Contains("onmouseover=\"pb.ScrollGroup(0, -2);\"", html);
		}

		[Fact]
		public void BarWithoutItsOwnScriptPlacesItsScrollersAtLoad()
		{
			PanelBar menu = Bar(new string[] {"M", "M1"});
			PanelBar bar = Bar(new string[] {"G", "I0", "I1", "I2", "I3", "I4"});
			bar.ID = "ex";
			bar.NoJavascriptOutput = true;
			bar.GroupScrollers = true;
			bar.GroupHeight = 20;
			// Bar "ex" has no script of its own and relies on the one the first bar renders. Its
			// down arrow must still get a px top at load, with no script error.
			Assert.Matches(@"^\|\d+px$", Browse(Render(menu) + Render(bar), "", "ex.GetElement('ex_ScrollerDown0').style.top"));
		}

		[Fact]
		public void EachExpandedGroupScrollsToItsOwnEnd()
		{
			// A has 3 items and B has 8, so both overflow a 20 px group.
			PanelBar bar = Bar(new string[] {"A", "A1", "A2", "A3"}, new string[] {"B", "B1", "B2", "B3", "B4", "B5", "B6", "B7", "B8"});
			bar.GroupScrollers = true;
			bar.GroupHeight = 20;
			// Group B is opened again, then group A's down arrow is hovered until it stops.
			string stop = Browse(Render(bar), "pb.onClick(4); pb.onClick(4); pb.ScrollGroup(0, -2);",
				"parseInt(pb.GetElement('pb_GroupScroller0').style.top) - (20 - pb.GetElement('pb_Group0').offsetHeight)");
			// onClick(4) is group B's header, since A and its items take 0 to 3. stop is the
			// scroller's top minus its lowest top, 20 minus A's table height. A value of 1 or 2
			// means A stopped within one step of its own end and not B's.
			Assert.Contains(stop, new string[] {"|1", "|2"});
		}

		[Fact]
		public void BackgroundItemWithOnlyAnOverImageStartsAndShowsItOnHover()
		{
			PanelBar bar = Bar(new string[] {"A", "A1"});
			PanelBarItemControl item = (PanelBarItemControl)((PanelBarGroupControl)bar.MenuStructure[0]).GroupStructure[0];
			item.ImagePosition = "Background";
			item.ImageOver = "over.gif";
			// Only ImageOver is set, with Background position; after onOver, the item's first cell
			// must show that image, resolved to a file URL, as its background.
			Assert.Matches("^\\|url\\(\"file:.*/over\\.gif\"\\)$", Browse(Render(bar), "pb.onOver(pb.GetElement('pb_Item1'), 1);",
				"pb.GetElement('pb_Item1').getElementsByTagName('TD')[0].style.backgroundImage"));
		}
	}
}
