/*
 * Sets up three PanelBars to show ways of getting a structure. The second reads Example.xml, and
 * the third is built in code from group and item controls.
 */
namespace dorriVia.Examples.PanelBar.CSharp._14 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using dorriVia.WebControls;

	public class Example: UserControl {

		protected dorriVia.WebControls.PanelBar panelbar14_1;
		protected dorriVia.WebControls.PanelBar panelbar14_2;
		protected dorriVia.WebControls.PanelBar panelbar14_3;

		private void Page_Load(object sender, System.EventArgs e) {
			this.panelbar14_1.NoJavascriptOutput	= true;
			this.panelbar14_2.NoJavascriptOutput	= true;
			this.panelbar14_3.NoJavascriptOutput	= true;

			// Initialize the panelbar with the XML file structure
			this.panelbar14_2.SourceXML			= Server.MapPath("~/Examples/14") + "/Example.xml";

			// Or we can build the structure manually
			if(this.panelbar14_3.MenuStructure.Count == 0) {
				PanelBarGroupControl	group1			= new PanelBarGroupControl();
				PanelBarGroupControl	group2			= new PanelBarGroupControl();

				group1.Label							= "Group 1";
				group2.Label							= "Group 2";

				PanelBarItemControl		item1			= new PanelBarItemControl();
				PanelBarItemControl		item2			= new PanelBarItemControl();
				PanelBarItemControl		item3			= new PanelBarItemControl();
				PanelBarItemControl		item4			= new PanelBarItemControl();
				PanelBarItemControl		item5			= new PanelBarItemControl();

				item1.Label								= "Item 1";
				item2.Label								= "Item 2";
				item3.Label								= "Item 3";
				item4.Label								= "Item 4";
				item5.Label								= "Item 5";

				// Group 1 receives items 1 to 3 and group 2 receives items 4 and 5. Each group is
				// filled before it is added to the menu.
				group1.GroupStructure.Add(item1);
				group1.GroupStructure.Add(item2);
				group1.GroupStructure.Add(item3);

				group2.GroupStructure.Add(item4);
				group2.GroupStructure.Add(item5);

				this.panelbar14_3.MenuStructure.Add(group1);
				this.panelbar14_3.MenuStructure.Add(group2);
			}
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
