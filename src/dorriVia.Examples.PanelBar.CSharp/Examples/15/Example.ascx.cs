/*
 * Puts an advanced-search form inside a PanelBar by adding server controls and raw HTML to the
 * first item of its first three groups. Item 1 gets date options, item 2 gets size options and
 * item 3 gets search flags. These controls are created in code, so Page_Load builds them again on
 * every request, postbacks included.
 */
namespace dorriVia.Examples.PanelBar.CSharp._15 {
	using System;
	using System.Drawing;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using dorriVia.WebControls;

	public class Example: UserControl {

		protected dorriVia.WebControls.PanelBar panelbar15;
		
		private void Page_Load(object sender, System.EventArgs e) {
			this.panelbar15.NoJavascriptOutput					= true;

			// add advanced serach options
			PanelBarGroupControl		group1					= (PanelBarGroupControl)this.panelbar15.MenuStructure[0];
			// The indexes 0 to 2 need panelbar15 to hold at least three groups by the time Load
			// runs. If it holds fewer, the indexer throws.
			PanelBarGroupControl		group2					= (PanelBarGroupControl)this.panelbar15.MenuStructure[1];
			PanelBarGroupControl		group3					= (PanelBarGroupControl)this.panelbar15.MenuStructure[2];

			// Each group must hold at least one item, and the casts need these entries to be group
			// and item controls.
			PanelBarItemControl			item1					= (PanelBarItemControl)group1.GroupStructure[0];
			PanelBarItemControl			item2					= (PanelBarItemControl)group2.GroupStructure[0];
			PanelBarItemControl			item3					= (PanelBarItemControl)group3.GroupStructure[0];

			RadioButtonList				optdateList				= new RadioButtonList();
			// FontUnit.Parse("11px") gives an 11-pixel font. Flow layout renders the choices as
			// inline spans rather than a table.
			optdateList.Font.Size								= FontUnit.Parse("11px");
			optdateList.RepeatLayout							= RepeatLayout.Flow;

			optdateList.Items.AddRange(new ListItem[] {new ListItem("Don't remember"), new ListItem("Within the last week"), new ListItem("Past month"), new ListItem("Within the past year"), new ListItem("Specify dates")});

			// Controls render in the order they are added, so the radio list comes before the line
			// break and the field dropdown.
			item1.Controls.Add(optdateList);
			item1.Controls.Add(new LiteralControl("<br>&nbsp;&nbsp;"));

			DropDownList				nameList				= new DropDownList();
			nameList.Font.Size									= FontUnit.Parse("11px");

			nameList.Items.AddRange(new ListItem[] {new ListItem("Modified Date"), new ListItem("Created Date"), new ListItem("Accessed Date")});

			item1.Controls.Add(nameList);
			// The from and to date boxes are plain HTML inputs inside a literal, not server
			// controls, so this code never reads their values.
			item1.Controls.Add(new LiteralControl("<br>&nbsp;&nbsp;&nbsp;&nbsp;<span style=\"font-size: 10px;\">from</span>&nbsp;<input type=text size=10 value=\"10/10/2005\"><br>&nbsp;&nbsp;&nbsp;&nbsp;<span style=\"font-size: 10px;\">to</span>&nbsp;&nbsp;&nbsp;&nbsp;<input type=text size=10 value=\"10/10/2005\">"));

			RadioButtonList				optsizeList				= new RadioButtonList();
			optsizeList.Font.Size								= FontUnit.Parse("11px");
			optsizeList.RepeatLayout							= RepeatLayout.Flow;

			optsizeList.Items.AddRange(new ListItem[] {new ListItem("Don't remember"), new ListItem("Small (less than 100 KB)"), new ListItem("Medium (less than 1 MB)"), new ListItem("Large (more than 1 MB)"), new ListItem("Specify size (in KB)")});

			item2.Controls.Add(optsizeList);
			item2.Controls.Add(new LiteralControl("<br>&nbsp;&nbsp;"));

			DropDownList				sizeList				= new DropDownList();
			sizeList.Font.Size									= FontUnit.Parse("11px");

			sizeList.Items.AddRange(new ListItem[] {new ListItem("at least"), new ListItem("at most")});
			
			item2.Controls.Add(sizeList);
			// The size box is also a plain HTML input, placed after the at least / at most
			// dropdown.
			item2.Controls.Add(new LiteralControl("&nbsp;&nbsp;<input type=text size=10 value=\"0\">"));

			CheckBoxList				checkboxList			= new CheckBoxList();
			checkboxList.Font.Size								= FontUnit.Parse("11px");
			checkboxList.RepeatLayout							= RepeatLayout.Flow;

			checkboxList.Items.AddRange(new ListItem[] {new ListItem("Search system folders"), new ListItem("Search hidden files and folders"), new ListItem("Search subfolders"), new ListItem("Case sensitive"), new ListItem("Search tape backup")});

			// Item 3 holds only the check box list, with five independent flags.
			item3.Controls.Add(checkboxList);
		}

		protected override void OnInit(EventArgs e) {
			
			InitializeComponent();
			base.OnInit(e);
			
		}
		
		private void InitializeComponent() {    
			this.Load += new System.EventHandler(this.Page_Load);
		}
	}
}
