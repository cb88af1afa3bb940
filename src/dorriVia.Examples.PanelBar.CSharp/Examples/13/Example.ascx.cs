/*
 * Shows a PanelBar filled from Example.xml whose expand effect the user picks with a radio list.
 * Page_Load sets the source first, and the list's change handler, which ASP.NET raises after Load
 * on a postback, then sets ExpandEffect.
 */
namespace dorriVia.Examples.PanelBar.CSharp._13 {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using dorriVia.WebControls;

	public class Example: UserControl {

		protected dorriVia.WebControls.PanelBar panelbar13;
		protected System.Web.UI.WebControls.RadioButtonList RadioButtonListEffects;

		private void Page_Load(object sender, System.EventArgs e) {
			this.panelbar13.NoJavascriptOutput	= true;
			this.panelbar13.SourceXML			= Server.MapPath("~/Examples/13") + "/Example.xml";
		}

		private void RadioButtonListEffects_SelectedIndexChanged(object sender, System.EventArgs e) {
			// The selected index is cast straight to the enum, so list position 0 becomes the enum
			// value 0. The list order must therefore match the ExpandEffects order.
			this.panelbar13.ExpandEffect		= (PanelBar.ExpandEffects)this.RadioButtonListEffects.SelectedIndex;
		}

		protected override void OnInit(EventArgs e) {
			
			InitializeComponent();
			base.OnInit(e);
			
		}
		
		private void InitializeComponent() {    
			this.Load += new System.EventHandler(this.Page_Load);
			this.RadioButtonListEffects.SelectedIndexChanged += new System.EventHandler(this.RadioButtonListEffects_SelectedIndexChanged);
		}
	}
}
