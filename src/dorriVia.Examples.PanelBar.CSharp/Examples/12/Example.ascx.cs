/*
 * Shows one PanelBar filled from the Example.xml in this control's folder, with NoJavascriptOutput
 * set. OnInit wires Page_Load to Load before base initialisation runs.
 */
namespace dorriVia.Examples.PanelBar.CSharp._12 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	public class Example: UserControl {
	   
		protected dorriVia.WebControls.PanelBar panelbar12;
		
		private void Page_Load(object sender, System.EventArgs e) {
			this.panelbar12.NoJavascriptOutput	= true;
			// MapPath gives the physical folder, and the file name is appended to that path.
			this.panelbar12.SourceXML			= Server.MapPath("~/Examples/12") + "/Example.xml";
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
