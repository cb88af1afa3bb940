namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	public partial class Example3 : System.Web.UI.Page
	{
		private void Page_Load(object sender, System.EventArgs e)
		{
			// MapPath resolves against this page's folder, so Example3.xml must sit beside the
			// page.
			panelBar3.SourceXML=Server.MapPath("Example3.xml");
			panelBar3.ItemColor=ColorTranslator.FromHtml("#3F3D3D");
			panelBar3.ItemColorOver=ColorTranslator.FromHtml("#7E7C7C");
			panelBar3.ItemBackColor=ColorTranslator.FromHtml("#F0F1F5");
			// The item size is given in pixels, not points as in the other examples.
			panelBar3.ItemFont.Size=FontUnit.Parse("10px");
			panelBar3.ItemWidth=Unit.Percentage(100);
			panelBar3.ItemPadding="4px";

			// No header colours, fonts or bar width are set here, so those stay as the control has
			// them.
			panelBar3.MenuBorderColor=Color.FromName("White");
			panelBar3.SpaceBetweenMenus=Unit.Pixel(20);
		}

		#region Web Form Designer generated code
		/// <summary>
		/// Attaches Page_Load before base.OnInit raises Init.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
