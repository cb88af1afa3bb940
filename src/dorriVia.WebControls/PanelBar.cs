/*
 * Renders an ASP.NET web control as a vertical bar of collapsible groups, plus the client script
 * that drives it. Each group is a clickable header above a table of items. Groups come from parsed
 * child markup, or from an XML menu that is loaded when SourceXML is set, and they are kept as the
 * control's child controls. At render time, GenerateHtml writes the tables and GenerateJavascript
 * writes a Structure array that walks the same headers and items in the same order, so element ids
 * and array indexes match. Items without a link post back to the control, which raises OnItemClick
 * with the item's position.
 */
using System;
using System.IO;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Net;
using System.Text;
using System.Xml;

namespace dorriVia.WebControls
{
	/// <summary>
	/// drateDex PanelBar.NET Pro
	/// </summary>
	[
	ToolboxData("<{0}:PanelBar id=PanelBar1 runat=server></{0}:PanelBar>"),
	DefaultProperty("SourceXML"),
	Designer("dorriVia.WebControls.PanelBarDesigner"),
	ControlBuilder(typeof(PanelBarBuilder)),
	ParseChildren(false)
	]
	public class PanelBar : WebControl, IPostBackEventHandler
	{
		/// <summary>
		/// Every value except None is written into the client script as a progid filter named after
		/// it; for example, Fade gives a string ending in "Fade()".
		/// </summary>
		public enum ExpandEffects { None, Fade, Barn, Blinds, GradientWipe, Pixelate }

		public delegate void OnItemClickHandler(ItemClickEventArgs e);

		public class ItemClickEventArgs : EventArgs
		{
			private int _ItemId;

			public ItemClickEventArgs(int ItemId)
			{
				_ItemId = ItemId;
			}

			/// <summary>
			/// The item's zero-based position among all the bar's items, headers not counted.
			/// </summary>
			public int ItemId
			{
				get { return _ItemId; }
			}
		}

		/// <summary>
		/// Raised only from RaisePostBackEvent. With no handler attached, an item's postback does
		/// nothing.
		/// </summary>
		public event OnItemClickHandler OnItemClick;

		private string _SourceXML;
		[Bindable(true), Category("Data"), DefaultValue("panelbar.xml")]
		public string SourceXML
		{
			get { return _SourceXML; }
			// Setting this property loads the menu at once and replaces the bar's groups.
			set { _SourceXML = value; ProcessXML(); }
		}

		/// <summary>
		/// The bar's groups in order. They are its child controls, so controls put into their items
		/// live in the page's control tree.
		/// </summary>
		[Browsable(false)]
		public ControlCollection MenuStructure
		{
			// Returns Controls itself, so Clear and Add here change the control's children
			// directly.
			get { return Controls; }
		}

		[Browsable(false)]
		public PanelBarGroupControl[] PanelBarGroups
		{
			get
			{
				// Each read builds a new array, so replacing its elements does not change the bar;
				// add groups through MenuStructure instead.
				PanelBarGroupControl[] groups = new PanelBarGroupControl[MenuStructure.Count];
				MenuStructure.CopyTo(groups, 0);
				return groups;
			}
		}

		/// <summary>
		/// When true, only the shared core and scroll script blocks are skipped. The per-bar style,
		/// tables, Structure array and Initialize call are still written.
		/// </summary>
		private bool _NoJavascriptOutput = false;
		[Bindable(true), Category("Behavior"), DefaultValue("")]
		public bool NoJavascriptOutput
		{
			get { return _NoJavascriptOutput; }
			set { _NoJavascriptOutput = value; }
		}

		private ExpandEffects _ExpandEffect = ExpandEffects.None;
		[Bindable(true), Category("Behavior"), DefaultValue("")]
		public ExpandEffects ExpandEffect
		{
			get { return _ExpandEffect; }
			set { _ExpandEffect = value; }
		}

		private bool _SingleExpandedMenu = false;
		[Bindable(true), Category("Behavior"), DefaultValue("")]
		public bool SingleExpandedMenu
		{
			get { return _SingleExpandedMenu; }
			set { _SingleExpandedMenu = value; }
		}

		private bool _GroupScrollers = false;
		[Bindable(true), Category("Behavior"), DefaultValue("")]
		public bool GroupScrollers
		{
			get { return _GroupScrollers; }
			set { _GroupScrollers = value; }
		}

		/// <summary>
		/// Used in the markup only when GroupScrollers is on, as the scrolling container's height
		/// in pixels. It is passed to the script in every case.
		/// </summary>
		private int _GroupHeight = 100;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public int GroupHeight
		{
			get { return _GroupHeight; }
			set { _GroupHeight = value; }
		}

		/// <summary>
		/// Read only by GenerateJavascript, which passes it as the script constructor's last
		/// argument.
		/// </summary>
		private bool _NoCookies = false;
		[Bindable(true), Category("Behavior"), DefaultValue("")]
		public bool NoCookies
		{
			get { return _NoCookies; }
			set { _NoCookies = value; }
		}

		/* -- */

		private Color _HeaderColor;
		/// <summary>
		/// Color.Empty means the colour is not set. An unset colour adds no CSS in GenerateHtml and
		/// reaches the script as an empty string.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color HeaderColor
		{
			get { return _HeaderColor; }
			set { _HeaderColor = value; }
		}

		private Color _HeaderColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color HeaderColorOver
		{
			get { return _HeaderColorOver; }
			set { _HeaderColorOver = value; }
		}

		private Color _HeaderBackColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color HeaderBackColor
		{
			get { return _HeaderBackColor; }
			set { _HeaderBackColor = value; }
		}

		private Color _HeaderBackColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color HeaderBackColorOver
		{
			get { return _HeaderBackColorOver; }
			set { _HeaderBackColorOver = value; }
		}

		private Color _MenuBorderColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color MenuBorderColor
		{
			get { return _MenuBorderColor; }
			set { _MenuBorderColor = value; }
		}

		private Color _MenuBorderColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color MenuBorderColorOver
		{
			get { return _MenuBorderColorOver; }
			set { _MenuBorderColorOver = value; }
		}

		private Color _ItemBackColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color ItemBackColor
		{
			get { return _ItemBackColor; }
			set { _ItemBackColor = value; }
		}

		private Color _ItemBackColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color ItemBackColorOver
		{
			get { return _ItemBackColorOver; }
			set { _ItemBackColorOver = value; }
		}

		/* -- */

		protected override HtmlTextWriterTag TagKey
		{
			// RenderBeginTag in GenerateHtml writes this table tag with the control's own
			// attributes and the cellpadding and cellspacing added just before it.
			get { return HtmlTextWriterTag.Table; }
		}

		protected override void AddParsedSubObject(object obj)
		{
			// Only group controls are kept from markup; other parsed content, such as literal
			// text, is dropped. This lets PanelBarGroups copy the children into a group array.
			if(obj is PanelBarGroupControl) Controls.Add((Control)obj);
		}

		private void ProcessXML()
		{
			// The whole XML is read before MenuStructure is cleared, so a missing file or a failed
			// read throws and leaves the existing groups in place.
			Menu MenuSource = new Menu();
			// drive letter detected, so we assume it is a local xml file
			if(SourceXML.IndexOf(":") == 1)
			{
				if(!File.Exists(SourceXML)) throw(new FileNotFoundException());
				XmlTextReader reader = new XmlTextReader(SourceXML);
				// With no resolver, external resources referenced by the document are not fetched
				// while reading.
				reader.XmlResolver = null;
				try
				{
					MenuSource.ReadXml(reader);
				}
				finally
				{
					reader.Close();
				}
			}
			// otherwise we assume it is url of xml file
			else
			{
				using(Stream stream = new WebClient().OpenRead(SourceXML)){ MenuSource.ReadXml(stream); }
			}

			// This replaces every group, including any declared in markup.
			MenuStructure.Clear();
			foreach(Menu.GroupRow row in MenuSource.Group.Rows)
			{
				PanelBarGroupControl group = new PanelBarGroupControl();
				group.Label = row.Label;
				group.Image = row.Image;
				group.Image2 = row.Image2;
				// Only Label, Href, Image and LabelPosition come from the XML; the other item
				// properties keep their defaults.
				foreach(Menu._ItemRow itemRow in row.GetItemRows())
				{
					PanelBarItemControl item = new PanelBarItemControl();
					item.Label = itemRow.Label;
					item.Href = itemRow.Href;
					item.Image = itemRow.Image;
					item.LabelPosition = itemRow.LabelPosition;
					group.GroupStructure.Add(item);
				}
				MenuStructure.Add(group);
			}
		}

		public void RaisePostBackEvent(string eventArgument)
		{
			// The argument is the ItemId text that GenerateHtml put into the postback link; a
			// non-numeric argument makes int.Parse throw.
			if(OnItemClick != null) OnItemClick(new ItemClickEventArgs(int.Parse(eventArgument)));
		}

		protected override void Render(HtmlTextWriter output)
		{
			// The base rendering is bypassed, so GenerateHtml writes the outer begin and end tags
			// itself.
			DoRender(output);
		}

		public void DoRender(HtmlTextWriter output)
		{
			if(!NoJavascriptOutput)
			{
				// Set before the shared script properties are read.
				Common.JavascriptControlID = this.ClientID;
				output.Write("<!-- drateDex PanelBar.NET Pro Core Javascript -->");
				output.Write(Common.CoreJavascript);
				output.Write(Common.ScrollJavascript);
			}

			// Nested tables don't inherit the font in quirks mode, and item links take the bar's
			// colour unless the item sets its own.
			output.Write("<style type=\"text/css\">#{0} table {{font-size: inherit; font-family: inherit;}} #{0} a {{color: inherit; text-decoration: none;}}</style>", this.ClientID);

			output.Write("<!-- drateDex PanelBar.NET Pro HTML Tables -->");
			// The count is headers plus items, and it sizes the script's Structure array.
			int RowsCount = GenerateHtml(output);

			output.Write("<!-- drateDex PanelBar.NET Pro Dynamic Javascript -->");
			GenerateJavascript(output, RowsCount);
		}

		/// <summary>
		/// Writes the bar's tables and returns the number of headers and items. One counter numbers
		/// headers and items together, in document order, as the script's Structure indexes them;
		/// a second one numbers the items alone, for the postback's ItemId.
		/// </summary>
		private int GenerateHtml(HtmlTextWriter output)
		{
			string id = this.ClientID;
			string HeaderStyle = "cursor: pointer; font-weight: bold;";
			if(!HeaderBackColor.IsEmpty){ HeaderStyle += String.Format("background-color: {0};", Html(HeaderBackColor)); }
			if(!HeaderColor.IsEmpty){ HeaderStyle += String.Format("color: {0};", Html(HeaderColor)); }
			string GroupStyle = "";
			if(!ItemBackColor.IsEmpty){ GroupStyle += String.Format("background-color: {0};", Html(ItemBackColor)); }
			// The group's border leaves out the top edge, where the group meets its header.
			if(!MenuBorderColor.IsEmpty)
			{ GroupStyle += String.Format("border-left: 1px solid {0}; border-right: 1px solid {0}; border-bottom: 1px solid {0};", Html(MenuBorderColor)); }

			output.AddAttribute(HtmlTextWriterAttribute.Cellpadding, "0");
			output.AddAttribute(HtmlTextWriterAttribute.Cellspacing, "0");
			RenderBeginTag(output);
			// For two groups, the first with two items and the second with one, counter gives the
			// header 0, items 1 and 2, header 3 and item 4, and returns 5. ItemId gives the items
			// 0, 1 and 2.
			int counter = 0;
			int ItemId = 0;
			foreach(PanelBarGroupControl group in PanelBarGroups)
			{
				// The header's index also numbers this group's Group, GroupContainer and Scroller
				// ids, so the script finds them all from one index.
				int header = counter;
				output.Write("<tr><td valign=\"top\" style=\"padding-bottom: 4px;\">");

				// header
				output.Write("<table id=\"{0}_Item{1}\" cellpadding=\"0\" cellspacing=\"0\" width=\"100%\" style=\"{2}\" " +
					"onmouseover=\"{0}.onOver(this,{1});\" onmouseout=\"{0}.onOut(this,{1});\" onclick=\"return {0}.onClick({1});\"><tr>",
					id, header, HeaderStyle);
				if(group.Image != null && group.Image != "")
				{
					// A one-pixel-wide cell shrinks to fit the image and leaves the rest of the
					// row to the label.
					output.Write("<td width=\"1\"><img border=\"0\" src=\"{0}\"></td>", HttpUtility.HtmlAttributeEncode(group.Image));
				}
				output.Write("<td>{0}</td></tr></table>", group.Label);

				// The container is positioned, so the script measures the arrows' place from it.
				if(GroupScrollers)
				{
					output.Write("<div id=\"{0}_GroupContainer{1}\" style=\"position: relative; height: {2}px; overflow: hidden;\"><div id=\"{0}_GroupScroller{1}\" style=\"position: relative; top: 0px;\">", id, header, GroupHeight);
				}
				// With SingleExpandedMenu only the first group starts open.
				output.Write("<table id=\"{0}_Group{1}\" cellpadding=\"0\" cellspacing=\"0\" width=\"100%\" style=\"display: {3};{2}\">",
					id, header, GroupStyle, SingleExpandedMenu && header > 0 ? "none" : "block");
				// Incremented after the group table is opened, so the group's first item gets the
				// header's index plus one.
				counter += 1;

				// items
				foreach(PanelBarItemControl item in group.GroupStructure)
				{
					output.Write("<tr><td><table id=\"{0}_Item{1}\" cellpadding=\"1\" cellspacing=\"0\" width=\"100%\" onmouseover=\"{0}.onOver(this,{1});\" onmouseout=\"{0}.onOut(this,{1});\"><tr>", id, counter);
					bool HasImage = item.Image != null && item.Image != "";
					// The match is exact and case-sensitive; any other value draws the image in
					// its own cell before the label.
					bool Background = item.ImagePosition == "Background";
					if(HasImage && !Background)
					{
						output.Write("<td width=\"1\"><img border=\"0\" src=\"{0}\"></td>", HttpUtility.HtmlAttributeEncode(item.Image));
					}
					output.Write("<td");
					if(item.LabelPosition != null && item.LabelPosition != ""){ output.Write(" align=\"{0}\"", HttpUtility.HtmlAttributeEncode(item.LabelPosition)); }
					// The script draws a "Background" image as the last cell's background.
					if(HasImage && Background){ output.Write(" style=\"background-image: url({0});\"", HttpUtility.HtmlAttributeEncode(item.Image)); }
					output.Write(">");
					if(item.Label != null && item.Label != "")
					{
						string href = item.Href;
						// An item without a link posts back and raises OnItemClick.
						if(href == null || href == ""){ href = Page.ClientScript.GetPostBackClientHyperlink(this, ItemId.ToString()); }
						output.Write("<a href=\"{0}\"", HttpUtility.HtmlAttributeEncode(href));
						if(item.HrefTarget != null && item.HrefTarget != ""){ output.Write(" target=\"{0}\"", HttpUtility.HtmlAttributeEncode(item.HrefTarget)); }
						if(item.TextColor != null && item.TextColor != ""){ output.Write(" style=\"color: {0};\"", HttpUtility.HtmlAttributeEncode(item.TextColor)); }
						// When the script's onClick returns false, the browser does not follow the
						// link.
						output.Write(" onclick=\"return {0}.onClick({1});\">{2}</a>", id, counter, item.Label);
					}
					// Controls that code put into the item render inside it, below its label.
					if(item.HasControls())
					{
						output.Write("<br>");
						// Children are rendered here directly, inside the item's cell, rather than
						// by the base control's child rendering.
						foreach(Control child in item.Controls){ child.RenderControl(output); }
					}
					output.Write("</td></tr></table></td></tr>");
					counter += 1;
					ItemId += 1;
				}
				output.Write("</table>");

				if(GroupScrollers)
				{
					output.Write("</div></div>");
					// The up arrow passes 2, the down arrow -2, and leaving either arrow passes 0,
					// all keyed by the header's index.
					output.Write("<div id=\"{0}_ScrollerUp{1}\" style=\"position: absolute; cursor: pointer;\" onmouseover=\"{0}.ScrollGroup({1}, 2);\" onmouseout=\"{0}.ScrollGroup({1}, 0);\">&#9650;</div>", id, header);
					output.Write("<div id=\"{0}_ScrollerDown{1}\" style=\"position: absolute; cursor: pointer;\" onmouseover=\"{0}.ScrollGroup({1}, -2);\" onmouseout=\"{0}.ScrollGroup({1}, 0);\">&#9660;</div>", id, header);
				}
				output.Write("</td></tr>");
			}
			RenderEndTag(output);
			return counter;
		}

		private void GenerateJavascript(HtmlTextWriter output, int RowsCount)
		{
			string s = "\n<script language=\"javascript\">\n";
			int counter = 0;

			s += String.Format("\t{0}Structure = new Array({1});\n", this.ClientID, RowsCount);

			// This must walk groups and items in the same order as GenerateHtml, or Structure
			// indexes stop matching the element ids.
			foreach(PanelBarGroupControl group in PanelBarGroups)
			{
				// The groups have no over images and no image position of their own.
				s += String.Format("\t{0}Structure[{1}] = new drateDexPanelbarGroup(\"{2}\",'{3}','','{4}','','');\n",
					this.ClientID, counter, JsEncode(group.Label), JsEncode(group.Image), JsEncode(group.Image2));
				counter += 1;
				foreach(PanelBarItemControl item in group.GroupStructure)
				{
					s += String.Format("\t{0}Structure[{1}] = new drateDexPanelbarItem(\"{2}\",\"{3}\",'{4}','{5}','{6}');\n",
						this.ClientID, counter, JsEncode(item.Label), JsEncode(item.Href), JsEncode(item.Image), JsEncode(item.ImageOver), JsEncode(item.ImagePosition));
					counter += 1;
				}
			}

			// Colours that are not set are passed as empty strings.
			s += String.Format("\tvar {0} = new drateDexPanelbarClass(\"{0}\",{0}Structure,'{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}',{10},'{11}',{12},{13},{14});\n",
				this.ClientID, Html(HeaderColor), Html(HeaderColorOver), Html(HeaderBackColor), Html(HeaderBackColorOver),
				Html(MenuBorderColor), Html(MenuBorderColorOver), (MenuBorderColor.IsEmpty && MenuBorderColorOver.IsEmpty) ? "0px" : "1px",
				Html(ItemBackColor), Html(ItemBackColorOver), Js(SingleExpandedMenu),
				ExpandEffect == ExpandEffects.None ? "" : "progid:DXImageTransform.Microsoft." + ExpandEffect + "()",
				Js(GroupScrollers), GroupHeight, Js(NoCookies));
			// Called after the constructor so that the object exists under the control's id before
			// it starts.
			s += this.ClientID + ".Initialize();";

			s += "</script>";

			output.Write(s);
		}

		private static string Html(Color color)
		{
			// A set colour becomes its HTML form, a name or "#RRGGBB"; an unset one becomes "" so
			// the script can tell it apart.
			return color.IsEmpty ? "" : ColorTranslator.ToHtml(color);
		}

		private static string Js(bool value)
		{
			return value ? "true" : "false";
		}

		private static string JsEncode(string value)
		{
			if(value == null) return "";
			StringBuilder sb = new StringBuilder(value.Length);
			foreach(char c in value)
			{
				if(c == '\\' || c == '"' || c == '\'' || c == '<' || c == '>' || c == '&' || c < ' ' || c == '\u2028' || c == '\u2029')
				{
					sb.AppendFormat("\\u{0:x4}", (int)c);
				}
				else
				{
					sb.Append(c);
				}
			}
			return sb.ToString();
		}

	} // class
} // namespace
