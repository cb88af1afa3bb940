/*
 * Fills three PanelBars from the same Example.xml, so all three get the same structure.
 * NoJavascriptOutput is set on each one. OnInit wires Page_Load to Load before base initialisation
 * runs.
 */
namespace dorriVia.Examples.PanelBar.CSharp._2 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	public class Example: UserControl {

		protected dorriVia.WebControls.PanelBar Panelbar2_1;
		protected dorriVia.WebControls.PanelBar Panelbar2_2;
		protected dorriVia.WebControls.PanelBar Panelbar2_3;

		private void Page_Load(object sender, System.EventArgs e) {
			this.Panelbar2_1.NoJavascriptOutput	= true;
			this.Panelbar2_2.NoJavascriptOutput	= true;
			this.Panelbar2_3.NoJavascriptOutput	= true;

			// The three paths are identical, so changing the file here changes all three bars
			// together.
			this.Panelbar2_1.SourceXML			= Server.MapPath("~/Examples/2") + "/Example.xml";
			this.Panelbar2_2.SourceXML			= Server.MapPath("~/Examples/2") + "/Example.xml";
			this.Panelbar2_3.SourceXML			= Server.MapPath("~/Examples/2") + "/Example.xml";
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
