/*
 * Nests a second PanelBar, created in code and filled from Example.xml, inside an item of
 * panelbar16_1. Page_Load creates and attaches it again on every request.
 */
namespace dorriVia.Examples.PanelBar.CSharp._16 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using dorriVia.WebControls;

	public class Example: UserControl {

		protected dorriVia.WebControls.PanelBar panelbar16_1;
		
		private void Page_Load(object sender, System.EventArgs e) {
			this.panelbar16_1.NoJavascriptOutput				= true;

			PanelBar					panelbar16_2			= new PanelBar();
			// An explicit ID gives the new control the same name on every request.
			panelbar16_2.ID										= "panelbar16_2";
			panelbar16_2.NoJavascriptOutput						= true;
			panelbar16_2.SourceXML								= Server.MapPath("~/Examples/16") + "/Example.xml";

			// find place to add panelbar
			PanelBarGroupControl		group1					= (PanelBarGroupControl)this.panelbar16_1.MenuStructure[0];
			// Index 1 is the second item, so the first group must hold at least two items or the
			// indexer throws.
			PanelBarItemControl			item1					= (PanelBarItemControl)group1.GroupStructure[1];

			item1.Controls.Add(panelbar16_2);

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
