/*
 * Hosts the demo browser page. Clicking a PanelBar item loads the matching numbered example
 * control into a placeholder and shows its markup, XML, code-behind, description and images.
 * PanelBar_OnItemClick turns the item into an example number and calls LoadExample, which stores
 * that number in ViewState. On later postbacks Page_Load reads the number back and loads the same
 * example again, because controls added at run time are not recreated by the page. OnInit wires
 * both handlers before base initialisation.
 */
namespace dorriVia.Examples.PanelBar.CSharp {
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using dorriVia.WebCode.Formatter;

	public class _Default : Page {

		protected System.Web.UI.WebControls.PlaceHolder plhExample;
		protected System.Web.UI.WebControls.Literal ltrDescription;
		protected System.Web.UI.WebControls.Literal ltrASCX;
		protected System.Web.UI.WebControls.Literal ltrXML;
		protected System.Web.UI.WebControls.Literal ltrCodeBehind;
		protected dorriVia.WebControls.PanelBar PanelBar;
		protected System.Web.UI.WebControls.DataList dlImages;

		/// <summary>
		/// LoadExample sets this once an example has loaded in this request, and Page_Load checks
		/// it so it does not load an example twice.
		/// </summary>
		private bool isLoaded = false;

		private void Page_Load(object sender, System.EventArgs e) {
			// Nothing loads on the first request or before any item click, since ViewState then
			// holds no number.
			if(this.Page.IsPostBack && !isLoaded && this.ViewState["CurrentExample"] != null)
				LoadExample((int)this.ViewState["CurrentExample"]);
		}

		protected override void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
			
		}
		
		private void InitializeComponent() {    
			this.PanelBar.OnItemClick += new dorriVia.WebControls.PanelBar.OnItemClickHandler(this.PanelBar_OnItemClick);
			this.Load += new System.EventHandler(this.Page_Load);
		}


		private void PanelBar_OnItemClick(dorriVia.WebControls.PanelBar.ItemClickEventArgs e) {
			// Item ids map to folders by adding one, so item 0 loads ~/Examples/1. On a postback
			// Page_Load has already reloaded the previous example, and this call replaces it.
			LoadExample(e.ItemId + 1);
		}

		private void LoadExample(int num) {

			try {
				System.Web.UI.Control		usercontrol				= LoadControl(String.Format("~/Examples/{0}/Example.ascx", num));

				// Clear removes the example Page_Load re-added, so the placeholder holds only one
				// example control.
				this.plhExample.Controls.Clear();
				this.plhExample.Controls.Add(usercontrol);

				System.IO.TextReader		textReader				= System.IO.File.OpenText(this.Server.MapPath(String.Format("~/Examples/{0}", num)) + "/Example.ascx");

				HtmlFormat					formatter				= new HtmlFormat();
				formatter.Alternate									= true;

				string						formattedHTML			= formatter.FormatCode(textReader.ReadToEnd());
				textReader.Close();

				this.ltrASCX.Text									= formattedHTML;

				textReader											= System.IO.File.OpenText(this.Server.MapPath(String.Format("~/Examples/{0}", num)) + "/Example.xml");
				string						formattedXML			= formatter.FormatCode(textReader.ReadToEnd());
				textReader.Close();

				this.ltrXML.Text									= formattedXML;

				textReader											= System.IO.File.OpenText(this.Server.MapPath(String.Format("~/Examples/{0}", num)) + "/Example.ascx.cs");

				CSharpFormat				formatterCSharp			= new CSharpFormat();
				formatterCSharp.Alternate							= true;

				string						formattedCSharp			= formatterCSharp.FormatCode(textReader.ReadToEnd());
				textReader.Close();

				this.ltrCodeBehind.Text								= formattedCSharp;

				textReader											= System.IO.File.OpenText(this.Server.MapPath(String.Format("~/Examples/{0}", num)) + "/Example.txt");

				// The description is not passed through a formatter, so any markup in Example.txt
				// renders as HTML.
				this.ltrDescription.Text							= textReader.ReadToEnd();
				textReader.Close();

				DataTable					dt						= new DataTable("UsedImages");
				dt.Columns.Add("ImageURL");
				dt.Columns.Add("ImageFile");

				string[]					imageFiles				= System.IO.Directory.GetFiles(String.Format(this.Server.MapPath("~/Images/{0}"), num));

				foreach(string file in imageFiles) {
					// Drops everything up to the last directory separator to keep the file name. For
					// example, .../Images/3/a.gif gives a.gif and the URL ~/Images/3/a.gif.
					dt.Rows.Add(new object[] {String.Format("~/Images/{0}/", num) + file.Remove(0, file.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1), file.Remove(0, file.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)});
				}

				this.dlImages.DataSource							= dt;
				this.dlImages.DataBind();
				
				this.isLoaded										= true;
				// The number is stored only after every file has been read and bound, so an
				// exception keeps the previously remembered example in ViewState.
				this.ViewState["CurrentExample"]					= num;

			} catch(Exception ex) {
				throw ex;
			}
		}
	}
}
