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

	public partial class Example1 : System.Web.UI.Page
	{
		private void Page_Load(object sender, System.EventArgs e)
		{
			// MapPath resolves against this page's folder, so Example1.xml must sit beside the
			// page.
			panelBar1.SourceXML=Server.MapPath("Example1.xml");
			// Header and menu border share one colour so the border blends with the header.
			panelBar1.HeaderBackColor=ColorTranslator.FromHtml("#00257C");
			panelBar1.MenuBorderColor=ColorTranslator.FromHtml("#00257C");
			panelBar1.HeaderColor=Color.FromName("White");
			panelBar1.HeaderFont.Name="MS Sans Serif";
			panelBar1.HeaderFont.Bold=true;
			panelBar1.HeaderFont.Size=FontUnit.Point(9);

			panelBar1.ItemPadding="5px";
			panelBar1.ItemBackColor=Color.FromName("White");
			panelBar1.ItemBackColorOver=ColorTranslator.FromHtml("#AAAAAA");
			panelBar1.ItemColor=Color.FromName("Black");
			panelBar1.ItemFont.Bold=false;
			panelBar1.ItemFont.Name="MS Sans Serif";
			// At 100% the items fill the 120-pixel bar width set below.
			panelBar1.ItemWidth=Unit.Percentage(100);

			panelBar1.Width=Unit.Pixel(120);
		}


		#region Web Form Designer generated code
		/// <summary>
		/// Attaches Page_Load to Load before base.OnInit raises Init, so the handler is in place
		/// before the Load stage.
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
