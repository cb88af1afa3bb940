using System.IO;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;
using dorriVia.WebControls;
using Xunit;

namespace dorriVia.Tests
{
	public class PanelBarTests
	{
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

		[Fact]
		public void MenuFileRendersIdsStructureAndConstructor()
		{
			string file = Path.GetTempFileName();
			File.WriteAllText(file, "<Menu><Group Label=\"A\" Image=\"a.gif\" Image2=\"a2.gif\"><Item Label=\"A1\" Href=\"a1.aspx\"/><Item Label=\"A2\" Href=\"a2.aspx\"/></Group><Group Label=\"B\"><Item Label=\"B1\" Href=\"b1.aspx\"/></Group></Menu>");
			PanelBar bar = Bar();
			bar.SourceXML = file;
			string html = Render(bar);

			Assert.Contains("function drateDexPanelbarClass", html);
			Assert.Contains("id=\"pb_Item0\"", html);
			Assert.Contains("id=\"pb_Group0\"", html);
			Assert.Contains("<a href=\"a2.aspx\" onclick=\"return pb.onClick(2);\">A2</a>", html);
			Assert.Contains("id=\"pb_Group3\"", html);
			Assert.Contains("pbStructure = new Array(5);", html);
			Assert.Contains("pbStructure[0] = new drateDexPanelbarGroup(\"A\",'a.gif','','a2.gif','','');", html);
			Assert.Contains("pbStructure[4] = new drateDexPanelbarItem(\"B1\",\"b1.aspx\",'','','');", html);
			Match call = Regex.Match(html, @"var pb = new drateDexPanelbarClass\(([^)]*)\);\s*pb.Initialize\(\);");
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

			Assert.Equal(Render(Bar(new string[] {"G", "I"})), Render(parsed));
		}

		[Fact]
		public void PostBackOfSecondGroupItemRaisesItsItemId()
		{
			PanelBar bar = Bar(new string[] {"A", "A1", "A2"}, new string[] {"B", "B1", "B2"});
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
			Assert.Matches("id=\"pb_Item1\"[^>]*>(<[^i][^>]*>)*<a [^>]*>A1</a><br><i>inside</i></td></tr></table>", Render(bar));
		}

		[Fact]
		public void SingleExpandedMenuRendersOnlyTheFirstGroupOpen()
		{
			PanelBar bar = Bar(new string[] {"A", "A1"}, new string[] {"B", "B1"});
			bar.SingleExpandedMenu = true;
			string html = Render(bar);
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
			Assert.Contains("<div id=\"pb_GroupContainer0\" style=\"position: relative; height: 60px; overflow: hidden;\"><div id=\"pb_GroupScroller0\"", html);
			Assert.Contains("</table></div></div><div id=\"pb_ScrollerUp0\"", html);
			Assert.Contains("onmouseover=\"pb.ScrollGroup(0, -2);\"", html);
		}
	}
}
