/*
 * Fills Panelbar3_1 to Panelbar3_3 from the same Example.xml, so they share one structure, and
 * sets NoJavascriptOutput on those three. OnInit wires Page_Load to Load before base
 * initialisation runs.
 */
namespace dorriVia.Examples.PanelBar.CSharp._3 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	public class Example: UserControl {
	   
		protected dorriVia.WebControls.PanelBar Panelbar3_1;
		protected dorriVia.WebControls.PanelBar Panelbar3_2;
		protected dorriVia.WebControls.PanelBar Panelbar3_3;
		protected dorriVia.WebControls.PanelBar Panelbar3_4;

		private void Page_Load(object sender, System.EventArgs e) {
			this.Panelbar3_1.NoJavascriptOutput		= true;
			this.Panelbar3_2.NoJavascriptOutput		= true;
			this.Panelbar3_3.NoJavascriptOutput		= true;

			// Each bar gets the same path, so editing Example.xml changes all three at once.
			this.Panelbar3_1.SourceXML				= Server.MapPath("~/Examples/3") + "/Example.xml";
			this.Panelbar3_2.SourceXML				= Server.MapPath("~/Examples/3") + "/Example.xml";
			this.Panelbar3_3.SourceXML				= Server.MapPath("~/Examples/3") + "/Example.xml";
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
