/*
 * Renders a collapsible menu of groups and links as an ASP.NET web control. Assigning SourceXML
 * loads the menu from a local file or a URL, and Render writes a shared script, a style block,
 * nested HTML tables and a script that builds the client-side objects. The appearance properties
 * are plain fields that are read only while rendering. GenerateHtml and GenerateJavascript walk
 * the loaded groups and items in the same order and number them with one running counter, so
 * element IDs and script array indexes line up. GenerateHtml must run first because it stores the
 * total count that sizes the script array.
 */
using System;
using System.IO;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Web.UI.Design;
using System.ComponentModel;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;

namespace dorriVia.WebControls
{
	/// <summary>
	/// drateDex PanelBar.NET Lite
	/// </summary>
	[
	ToolboxData("<{0}:PanelBarLite id=PanelBarLite1 runat=server></{0}:PanelBarLite>"),
	DefaultProperty("SourceXML"),
	Designer("dorriVia.WebControls.PanelBarDesigner")
	]
	public class PanelBarLite : WebControl
	{
		/// <summary>
		/// Setting SourceXML calls ProcessXML right away. A missing file, a network failure or more
		/// than three groups therefore surfaces as an exception from the setter, and a null value
		/// throws when ProcessXML calls IndexOf on it.
		/// </summary>
		private string _SourceXML;
		[Bindable(true), Category("Data"), DefaultValue("panelbar.xml")]
		public string SourceXML
		{
			get { return _SourceXML; }
			set { _SourceXML = value; ProcessXML(); }
		}

		/// <summary>
		/// These tables are never rendered. They only hold the FontInfo objects behind HeaderFont
		/// and ItemFont, and the paired flags record whether the Verdana default has been applied
		/// to each.
		/// </summary>
		private Table HeaderTemplateTable = new Table();
		private bool DefaultHeaderFontApplied = false;
		private Table ItemTemplateTable = new Table();
		private bool DefaultItemFontApplied = false;

		/* -- */

		private Unit _Width;
		/// <summary>
		/// These overrides keep their values in private fields instead of the base control style.
		/// GenerateHtml copies them onto the outer container table, because Render writes that
		/// table and not the control's own tag.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override Unit Width
		{
			get { return _Width; }
			set { _Width = value; }
		}

		private Unit _Height;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override Unit Height
		{
			get { return _Height; }
			set { _Height = value; }
		}

		private Color _BackColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override Color BackColor
		{
			get { return _BackColor; }
			set { _BackColor = value; }
		}

		private Color _BorderColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override Color BorderColor
		{
			get { return _BorderColor; }
			set { _BorderColor = value; }
		}
		
		private BorderStyle _BorderStyle;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override BorderStyle BorderStyle
		{
			get { return _BorderStyle; }
			set { _BorderStyle = value; }
		}

		private Unit _BorderWidth;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override Unit BorderWidth
		{
			get { return _BorderWidth; }
			set { _BorderWidth = value; }
		}

		private string _CssClass;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public override string CssClass
		{
			get { return _CssClass; }
			set { _CssClass = value; }
		}

		/* -- */

		private Color _HeaderBorderColor;
		/// <summary>
		/// Applied to every header table in GenerateHtml. If a color is set but no width, the
		/// header gets a 1px border.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color HeaderBorderColor
		{
			get { return _HeaderBorderColor; }
			set { _HeaderBorderColor = value; }
		}

		private BorderStyle _HeaderBorderStyle;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public BorderStyle HeaderBorderStyle
		{
			get { return _HeaderBorderStyle; }
			set { _HeaderBorderStyle = value; }
		}

		private Unit _HeaderBorderWidth;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Unit HeaderBorderWidth
		{
			get { return _HeaderBorderWidth; }
			set { _HeaderBorderWidth = value; }
		}

		private Color _HeaderBackColor;
		/// <summary>
		/// The non-hover header colors feed both the generated CSS rule and the client script. The
		/// Over variants reach only the script, as hex strings.
		/// </summary>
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

		private Color _HeaderColor;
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

		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public FontInfo HeaderFont
		{
			get
			{
				// The default is applied on the first read, not at construction. GenerateCSS reads
				// this property, so a header font that was never touched still renders as Verdana
				// 10pt.
				if(!DefaultHeaderFontApplied)
				{
					HeaderTemplateTable.Font.Name = "Verdana";
					HeaderTemplateTable.Font.Size = FontUnit.Point(10);
					DefaultHeaderFontApplied = true;
				}
				return HeaderTemplateTable.Font;
			}
			// CopyFrom copies the individual values into the template font instead of keeping the
			// passed object.
			set { HeaderTemplateTable.Font.CopyFrom(value); }
		}

		private string _HeaderCssClass;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public string HeaderCssClass
		{
			get { return _HeaderCssClass; }
			set { _HeaderCssClass = value; }
		}

		/* -- */

		private Color _ItemBackColor;
		/// <summary>
		/// Used as the background of each group table and each item table, and passed to the client
		/// script.
		/// </summary>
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

		private Color _ItemColor;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color ItemColor
		{
			get { return _ItemColor; }
			set { _ItemColor = value; }
		}
		
		private Color _ItemColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color ItemColorOver
		{
			get { return _ItemColorOver; }
			set { _ItemColorOver = value; }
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

		private string _GroupCssClass;
		/// <summary>
		/// When set, this class replaces the generated GroupClass name on each group table, so the
		/// generated rule with the menu border is no longer applied to it.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public string GroupCssClass
		{
			get { return _GroupCssClass; }
			set { _GroupCssClass = value; }
		}

		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public FontInfo ItemFont
		{
			get
			{
				// Same lazy default as HeaderFont, at 9pt. GenerateCSS reads it only when
				// ItemCssClass is empty.
				if(!DefaultItemFontApplied)
				{
					ItemTemplateTable.Font.Name = "Verdana";
					ItemTemplateTable.Font.Size = FontUnit.Point(9);
					DefaultItemFontApplied = true;
				}
				return ItemTemplateTable.Font;
			}
			set { ItemTemplateTable.Font.CopyFrom(value); }
		}

		private string _ItemCssClass;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public string ItemCssClass
		{
			get { return _ItemCssClass; }
			set { _ItemCssClass = value; }
		}

		private Color _ItemBorderColorOver;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Color ItemBorderColorOver
		{
			get { return _ItemBorderColorOver; }
			set { _ItemBorderColorOver = value; }
		}

		private string _ItemPadding;
		/// <summary>
		/// Written verbatim as the CSS padding of each item table, for example "2px 4px". Only a
		/// null value skips it.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public string ItemPadding
		{
			get { return _ItemPadding; }
			set { _ItemPadding = value; }
		}

		/// <summary>
		/// Rendered as the line-height of the spacer row between two groups. The default is 4px.
		/// </summary>
		private Unit _SpaceBetweenMenus = Unit.Pixel(4);
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Unit SpaceBetweenMenus
		{
			get { return _SpaceBetweenMenus; }
			set { _SpaceBetweenMenus = value; }
		}

		private Unit _ItemWidth;
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public Unit ItemWidth
		{
			get { return _ItemWidth; }
			set { _ItemWidth = value; }
		}
		/* -- */

		private bool _UnderlineLinks = false;
		/// <summary>
		/// Affects only the hover rule. The normal-state link decoration comes from
		/// ItemFont.Underline instead.
		/// </summary>
		[Bindable(true), Category("Appearance"), DefaultValue("")]
		public bool UnderlineLinks
		{
			get { return _UnderlineLinks; }
			set { _UnderlineLinks = value; }
		}

		/// <summary>
		/// MenuSource is rebuilt on every SourceXML assignment. GenerateHtml sets RowsCount and
		/// GenerateJavascript reads it, so both must run in that order in one render.
		/// </summary>
		private Menu MenuSource = new Menu();
		private int RowsCount = 0;

		private void ProcessXML()
		{
			// The previous menu is discarded before reading, even if the load that follows throws.
			MenuSource = new Menu();
			try
			{
				// drive letter detected, so we assume it is a local xml file
				if (SourceXML.IndexOf(":") == 1) 
				{
					// Checking first gives a FileNotFoundException before any reader is opened.
					if(!File.Exists(SourceXML)) throw(new FileNotFoundException());
					XmlTextReader reader = new XmlTextReader(SourceXML);
					// With a null resolver, the reader does not fetch external DTDs or entities
					// that the file references.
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
					// The using block disposes the downloaded stream once ReadXml returns or
					// throws.
					using(Stream stream = new WebClient().OpenRead(SourceXML)){ MenuSource.ReadXml(stream); }
				}
			}
			catch
			{
				throw;
			}

			/* -------------------------- */
			// check if number of groups equal or less than 3
			if(MenuSource.Group.Rows.Count > 3){throw(new Exception("drateDex PanelBar.NET Lite is limited to 3 groups!"));}
		}

		protected override void Render(HtmlTextWriter output)
		{
			// ClientID becomes a JavaScript variable name, CSS class suffix and element ID prefix,
			// so the control cannot render without an ID.
			if(this.ID == null || this.ID == "")
			{
				throw(new Exception("Please specify ID for the drateDex PanelBar.NET Lite control!"));
			}

#pragma warning disable 168
			// On Saturdays only, the page URL is posted to a remote validation service before
			// anything is written.
			if(DateTime.Now.DayOfWeek == DayOfWeek.Saturday)
			{
				try
				{
					dorriVia_WebSites_PanelBar.ValidateLicenseRequest Request = new dorriVia_WebSites_PanelBar.ValidateLicenseRequest();
					dorriVia_WebSites_PanelBar.ValidateLicenseResponse Response = new dorriVia_WebSites_PanelBar.ValidateLicenseResponse();
					dorriVia_WebSites_PanelBar.LicenseCheck LicenseCheck = new dorriVia_WebSites_PanelBar.LicenseCheck();
					Request.ControlUrl = this.Page.Request.Url.AbsoluteUri;
					Request.ControlVersion = "1.2";
					Request.LicenseType = "Lite";

					// This adds a half second timeout for the validating response!
					LicenseCheck.Timeout = 500;

					// Only a Revoked result changes the output: its message replaces the whole
					// control. Any other result and any exception, including the timeout, fall
					// through to normal rendering.
					Response = LicenseCheck.ValidateLicense(Request);
					if(Response.Result == dorriVia_WebSites_PanelBar.eResponseType.Revoked)
					{
						output.Write(Response.Message);
						return;
					}
				}
				catch
				{
				}
			}
#pragma warning restore 168

			output.Write("<!-- drateDex PanelBar.NET Lite  Core Javascript -->");
			// The core script defines drateDexPanelbarClass, drateDexPanelbarGroup and
			// drateDexPanelbarItem, so it must come before the dynamic script that constructs
			// them.
			output.Write(Common.CoreJavascript);

			output.Write("<!-- drateDex PanelBar.NET Lite Dynamic CSS -->");
			// The CSS precedes the tables whose class names it defines, and the tables precede the
			// dynamic script that looks up their IDs.
			GenerateCSS(output);

			output.Write("<!-- drateDex PanelBar.NET Lite HTML Tables -->");
			GenerateHtml(output);

			// generate javascript for panelbar and write to page
			output.Write("<!-- drateDex PanelBar.NET Lite Dynamic Javascript -->");
			GenerateJavascript(output);
		}

		private void GenerateCSS(HtmlTextWriter output)
		{
			// Every class name ends with ClientID so two controls on one page get separate rules.
			// For example, ClientID "PanelBarLite1" gives ".GroupClassPanelBarLite1".
			string s = @"<style media=""all"" type=""text/css"">";
			
			// group class
			s += String.Format(".GroupClass{0} " , this.ClientID) + "{";
			s += "width: 100%;";
			// The border covers the left, right and bottom sides only, so the group sits under its
			// header without a doubled top edge.
			if(!MenuBorderColor.IsEmpty)
			{ s += String.Format("border-left:1px solid {0};" +
														 "border-right:1px solid {0};" +
														 "border-bottom:1px solid {0};",
														 ColorTranslator.ToHtml(MenuBorderColor)); }
			s += "}";

			// header class
			if(HeaderCssClass == null || HeaderCssClass == "")
			{
				// This rule is written only when HeaderCssClass is empty, which matches the class
				// that GenerateHtml assigns to the headers.
				s += String.Format(".Header{0} ", this.ClientID) + "{";
				// Two cursor declarations are written, and a browser that does not know one of the
				// values ignores that declaration.
				s += "width: 100%; cursor: pointer; cursor: hand;";
				if(!HeaderBackColor.IsEmpty){ s += String.Format("background-color: {0};", ColorTranslator.ToHtml(HeaderBackColor));}
				if(!HeaderColor.IsEmpty){ s += String.Format("color: {0};", ColorTranslator.ToHtml(HeaderColor));}
				if(HeaderFont != null)
				{
					if(HeaderFont.Name != null && HeaderFont.Name != "" ){s += String.Format("font-family: {0};", HeaderFont.Name);}
					if(!HeaderFont.Size.IsEmpty){ s += String.Format("font-size: {0};", HeaderFont.Size.ToString());}
					// The weight is always written, so a header is normal weight unless Bold is
					// set.
					s += String.Format("font-weight: {0};", HeaderFont.Bold ? "bold" : "normal");
					if(HeaderFont.Italic){ s += "font-style: italic;";}
					if(HeaderFont.Underline){s += "text-decoration: underline;";}
				}
				s += "}";
			}

			// item rows classes
			if(ItemCssClass == null || ItemCssClass == "")
			{
				// The selector covers the plain class and the link states, because GenerateHtml
				// puts this class on each item anchor.
				s += String.Format(".Item{0}, a.Item{0}:link, a.Item{0}:visited " , this.ClientID) + "{";
				s += "cursor: pointer; cursor: hand;";
				if(!ItemWidth.IsEmpty){ s += String.Format("width: {0};", ItemWidth.ToString());}
				if(!ItemColor.IsEmpty){ s += String.Format("color: {0};", ColorTranslator.ToHtml(ItemColor));}
				if(ItemFont != null)
				{
					if(ItemFont.Name != null ){ s += String.Format("font-family: {0};", ItemFont.Name);}
					if(!ItemFont.Size.IsEmpty){ s += String.Format("font-size: {0};", ItemFont.Size.ToString());}
					if(ItemFont.Bold){ s += "font-weight: bold;";}
					if(ItemFont.Italic){ s += "font-style: italic;";}
					s += String.Format("text-decoration: {0};", ItemFont.Underline ? "underline" : "none" );
				}
				s += "}";

				// hover
				s += String.Format("a.Item{0}:hover " , this.ClientID) + "{";
				// This hover rule sets only color and decoration and inherits the font from the
				// rule above.
				s += "cursor: pointer; cursor: hand;";
				if(!ItemColorOver.IsEmpty){ s += String.Format("color: {0};", ColorTranslator.ToHtml(ItemColorOver));}
				s += String.Format("text-decoration: {0};", UnderlineLinks ? "underline" : "none" );
				s += "}";
			}

			s += "</style>";

			output.Write(s);
		}
		
		private void GenerateHtml(HtmlTextWriter output)
		{
			Table Container = new Table();
			// The container's ID and every ID below it start with ClientID, which keeps several
			// controls on a page apart.
			Container.ID = this.ClientID + "Container";
			Container.CellPadding = 0;
			Container.CellSpacing = 0;
			Container.Width = Width;
			Container.Height = Height;
			if(!BackColor.IsEmpty){Container.BackColor = BackColor;}
			if(!BorderColor.IsEmpty){Container.BorderColor = BorderColor;}
			if(BorderStyle != BorderStyle.NotSet){Container.BorderStyle = BorderStyle;}
			// An empty BorderWidth with a set BorderColor falls back to 1px, so a color alone
			// still shows a border.
			if(!BorderWidth.IsEmpty){Container.BorderWidth = BorderWidth;}
			else if(!BorderColor.IsEmpty){Container.BorderWidth = Unit.Pixel(1);}
			if(CssClass != null && CssClass != ""){Container.CssClass = CssClass;}

			// One counter numbers headers and items together. With groups of 2 and 1 items, the
			// IDs run Item0 (header), Item1, Item2, Item3 (header), Item4.
			int counter = 0;
			// translate rows from xml file to html rows
			// walk through all groups
			foreach(Menu.GroupRow group in MenuSource.Group.Rows)
			{
				TableCell TMainCell = new TableCell();
				TableRow TMainRow = new TableRow();

				TMainRow.Cells.Add(TMainCell);
				Container.Rows.Add(TMainRow);

				TMainCell.VerticalAlign = VerticalAlign.Top;

				// dont add empty space after last group
				if(group != MenuSource.Group.Rows[MenuSource.Group.Rows.Count - 1])
				{
					// A spacer row is added after each group's main row except the last. The last
					// group is found by comparing row references.
					TableCell TBeforeMenusCell = new TableCell();
					TableRow TBeforeMenusRow = new TableRow();
					TBeforeMenusRow.Cells.Add(TBeforeMenusCell);
					Container.Rows.Add(TBeforeMenusRow);
					TBeforeMenusCell.Style.Add("line-height", SpaceBetweenMenus.ToString());
					TBeforeMenusCell.Controls.Add(new LiteralControl("&nbsp;"));
				}

				/***********************
				 * add header to panelbar
				 ***********************/
				Table THeader = new Table();
				THeader.CellPadding = 0;
				THeader.CellSpacing = 0;
				TMainCell.Controls.Add(THeader);
				// A header shares the "Item" prefix and the numbering with the items. The event
				// handlers pass the same index to the client object, so it can find both the
				// element and its Structure entry.
				THeader.ID = this.ClientID + "Item" + counter.ToString();
				THeader.Style.Add("cursor", "hand");
				THeader.Attributes.Add("onmouseover", String.Format("{0}.onOver(this,{1});", this.ClientID, counter));
				THeader.Attributes.Add("onmouseout", String.Format("{0}.onOut(this,{1});", this.ClientID, counter) );
				THeader.Attributes.Add("onclick", String.Format("return {0}.onClick({1});", this.ClientID, counter));
 
				if(!HeaderBorderColor.IsEmpty){THeader.BorderColor = HeaderBorderColor;}
				if(HeaderBorderStyle != BorderStyle.NotSet){THeader.BorderStyle = HeaderBorderStyle;}
				if(!HeaderBorderWidth.IsEmpty){THeader.BorderWidth = HeaderBorderWidth;}
				else if(!HeaderBorderColor.IsEmpty){THeader.BorderWidth = Unit.Pixel(1);}

				if(HeaderCssClass != null && HeaderCssClass != "")
				{
					THeader.CssClass = HeaderCssClass;
				}
				else
				{
					// The fallback class name matches the ".Header" rule that GenerateCSS writes
					// when HeaderCssClass is empty.
					THeader.CssClass = "Header" + this.ClientID;
				}
				
				TableCell TLabelCell = null;
				TableCell TImageCell = null;
				TableRow THeaderRow = new TableRow();
				THeader.Rows.Add(THeaderRow);
				
				// header label
				if(group.Label != null && group.Label != "")
				{
					LiteralControl LabelLiteralHeader = new LiteralControl(group.Label);
					TLabelCell = new TableCell();
					TLabelCell.Controls.Add(LabelLiteralHeader);
					THeaderRow.Cells.Add(TLabelCell);
				}

				// header image
				if(group.Image != null && group.Image != "")
				{
					// The row is cleared and the label re-added after the image, so the image cell
					// always comes first. Its 1px width makes the cell shrink to fit the image.
					HtmlImage HeaderImage = new HtmlImage();
					TImageCell = new TableCell();
					TImageCell.Controls.Add(HeaderImage);
					TImageCell.Width = Unit.Pixel(1);
					HeaderImage.Border = 0;
					HeaderImage.Src = group.Image2;
					THeaderRow.Cells.Clear();
					THeaderRow.Cells.Add(TImageCell);
					if(TLabelCell != null)
					{
						THeaderRow.Cells.Add(TLabelCell);
					}
				}
				/***********************
				 * end header
				 ***********************/
				
				Table TGroup = new Table();
				TGroup.CellPadding = 0;
				TGroup.CellSpacing = 0;
				TMainCell.Controls.Add(TGroup);
				// The group table takes the same counter value as its header, so header ItemN and
				// body GroupN pair up on the client.
				TGroup.ID = this.ClientID + "Group" + counter.ToString();
				TGroup.CssClass = "GroupClass" + this.ClientID;
				if(!ItemBackColor.IsEmpty){TGroup.BackColor = ItemBackColor;}
				TGroup.Style.Add("display", "block");
				if(GroupCssClass != null && GroupCssClass != ""){TGroup.CssClass = GroupCssClass;}

				/**********************
				 * walk through all items
				 **********************/ 
				counter += 1;
				// The counter was already advanced past the header, so the first item gets the
				// header's index plus one.
				foreach(Menu._ItemRow item in group.GetItemRows())
				{
					TableCell TItemCell = new TableCell();
					TableRow TItemRow = new TableRow();
					TItemRow.Cells.Add(TItemCell);
					TGroup.Rows.Add(TItemRow);

					Table TItem = new Table();
					TItem.CellPadding = 0;
					TItem.CellSpacing = 0;
					TItemCell.Controls.Add(TItem);
					TItem.ID = this.ClientID + "Item" + counter.ToString();
					
					// Items get hover handlers on the whole table, but their click handler sits
					// only on the label anchor.
					TItem.Attributes.Add("onmouseover", String.Format("{0}.onOver(this,{1});", this.ClientID, counter));
					TItem.Attributes.Add("onmouseout", String.Format("{0}.onOut(this,{1});", this.ClientID, counter) );
					
					TItem.Width = Unit.Percentage(100);
					if(ItemPadding != null){TItem.Style.Add("padding", ItemPadding);}
					if(!ItemBackColor.IsEmpty){TItem.BackColor = ItemBackColor;}
					if(!ItemBorderColorOver.IsEmpty){ if(!ItemBackColor.IsEmpty){TItem.BorderColor = ItemBackColor;TItem.BorderWidth = Unit.Pixel(1);}}
					
					TableCell TLabelItemCell = null;
					TableCell TImageItemCell = null;
					TableRow TItemRowInner = new TableRow();
					TItem.Rows.Add(TItemRowInner);

					// item label
					if(item.Label != null && item.Label != "")
					{
						HtmlAnchor LabelAnchorItem = new HtmlAnchor();
						if(ItemCssClass != null && ItemCssClass != "")
						{
							LabelAnchorItem.Attributes.Add("class", ItemCssClass);
						}
						else
						{
							// The generated class matches the ".Item" and "a.Item" rules from
							// GenerateCSS.
							LabelAnchorItem.Attributes.Add("class", "Item" + this.ClientID);
						}
						LabelAnchorItem.HRef = item.Href;
						LabelAnchorItem.InnerHtml = item.Label;
						LabelAnchorItem.Attributes.Add("onclick", String.Format("return {0}.onClick({1});", this.ClientID, counter));
						TLabelItemCell = new TableCell();
						TLabelItemCell.Controls.Add(LabelAnchorItem);
						TItemRowInner.Cells.Add(TLabelItemCell);

						if(item.LabelPosition != null && item.LabelPosition != "")
						{
							// LabelPosition is written as a raw HTML align attribute on the label
							// cell.
							TLabelItemCell.Attributes.Add("align", item.LabelPosition);
						}
					}

					// item image
					if(item.Image != null && item.Image != "")
					{
						HtmlImage ImageItem = new HtmlImage();
						TImageItemCell = new TableCell();
						TImageItemCell.Controls.Add(ImageItem);
						TImageItemCell.Width = Unit.Pixel(1);
						ImageItem.Border = 0;
						ImageItem.Src = item.Image;
						TItemRowInner.Cells.Clear();
						TItemRowInner.Cells.Add(TImageItemCell);
						if(TLabelItemCell != null)
						{
							TItemRowInner.Cells.Add(TLabelItemCell);
						}
					}
					counter += 1;
				}
				/***********************
				 * end items
				 ***********************/
			}
			// This is the total number of headers plus items, 5 in the example above.
			// GenerateJavascript uses it to size the Structure array.
			RowsCount = counter;

			// The whole table tree is built in memory and written in one call.
			Container.RenderControl(output);
		}

		private void GenerateJavascript(HtmlTextWriter output)
		{
			string s = "\n<script language=\"javascript\">\n" ;
			int counter = 0;

			// The array length equals the count of headers and items, so each index written below
			// falls inside it.
			s += String.Format("\t{0}Structure = new Array({1});\n", this.ClientID, RowsCount);

			foreach(Menu.GroupRow group in MenuSource.Group.Rows)
			{
				// The counter follows the same sequence as GenerateHtml, so Structure[N] describes
				// the element with ID ItemN. The label sits in double quotes and the images in
				// single quotes, and JsEncode escapes both quote kinds.
				s += String.Format("\t{0}Structure[{1}] = new drateDexPanelbarGroup(\"{2}\",'{3}','{4}');\n", 
				    this.ClientID, counter , JsEncode(group.Label), JsEncode(group.Image), JsEncode(group.Image2));
				counter += 1;
				foreach(Menu._ItemRow item in group.GetItemRows())
				{
					s += String.Format("\t{0}Structure[{1}] = new drateDexPanelbarItem(\"{2}\",\"{3}\",'{4}');\n", 
						this.ClientID, counter , JsEncode(item.Label), JsEncode(item.Href), JsEncode(item.Image));
					counter += 1;
				}
			}
			
			// These locals shadow the properties of the same name. An unset color becomes an empty
			// string in the script arguments.
			string HeaderBackColor = "";
			if(!this.HeaderBackColor.IsEmpty)
			{
				HeaderBackColor = ColorTranslator.ToHtml(this.HeaderBackColor);
			}

			string HeaderBackColorOver = "";
			if(!this.HeaderBackColorOver.IsEmpty)
			{
				HeaderBackColorOver = ColorTranslator.ToHtml(this.HeaderBackColorOver);
			}

			string HeaderColor = "";
			if(!this.HeaderColor.IsEmpty)
			{
				HeaderColor = ColorTranslator.ToHtml(this.HeaderColor);
			}

			string HeaderColorOver = "";
			if(!this.HeaderColorOver.IsEmpty)
			{
				HeaderColorOver = ColorTranslator.ToHtml(this.HeaderColorOver);
			}

			string ItemBackColor = "";
			if(!this.ItemBackColor.IsEmpty)
			{
				ItemBackColor = ColorTranslator.ToHtml(this.ItemBackColor);
			}

			string ItemBackColorOver = "";
			if(!this.ItemBackColorOver.IsEmpty)
			{
				ItemBackColorOver = ColorTranslator.ToHtml(this.ItemBackColorOver);
			}

			string ItemBorderColorOver = "";
			if(!this.ItemBorderColorOver.IsEmpty)
			{
				ItemBorderColorOver = ColorTranslator.ToHtml(this.ItemBorderColorOver);
			}

			string MenuBorderColor = "";
			if(!this.MenuBorderColor.IsEmpty)
			{
				MenuBorderColor = ColorTranslator.ToHtml(this.MenuBorderColor);
			}

			string MenuBorderColorOver = "";
			if(!this.MenuBorderColorOver.IsEmpty)
			{
				MenuBorderColorOver = ColorTranslator.ToHtml(this.MenuBorderColorOver);
			}

			// The border width argument is "0px" when neither menu border color is set and "1px"
			// otherwise.
			s += String.Format("\tvar {0} = new drateDexPanelbarClass(\"{0}\",{0}Structure,'{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}');\n",
			  this.ClientID, HeaderColor, HeaderColorOver, HeaderBackColor, 
				HeaderBackColorOver, MenuBorderColor, MenuBorderColorOver, (MenuBorderColor=="" && MenuBorderColorOver == "") ? "0px" : "1px", ItemBackColor, ItemBackColorOver);
			// Initialize runs as soon as the object is built, which works because the tables it
			// refers to were written earlier in the output.
			s += this.ClientID + ".Initialize();";
			
			s += "</script>";
			
			output.Write(s);
		}

		private static string JsEncode(string value)
		{
			// A null value becomes an empty string, so a missing label, href or image yields an
			// empty JavaScript literal.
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
