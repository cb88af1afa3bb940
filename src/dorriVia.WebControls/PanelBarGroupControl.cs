using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace dorriVia.WebControls
{
	/// <summary>
	/// A group of the panel bar: its header and, as its child controls, its items. Only
	/// PanelBarItemControl children are kept from markup.
	/// </summary>
	[
		ToolboxItem(false),
		ParseChildren(false)
	]
	public class PanelBarGroupControl : WebControl
	{
		private string _Label;
		private string _Image;
		private string _Image2;

		public string Label
		{
			get { return _Label; }
			set { _Label = value; }
		}

		/// <summary>
		/// The header image while the group is expanded.
		/// </summary>
		public string Image
		{
			get { return _Image; }
			set { _Image = value; }
		}

		/// <summary>
		/// The header image while the group is collapsed.
		/// </summary>
		public string Image2
		{
			get { return _Image2; }
			set { _Image2 = value; }
		}

		public ControlCollection GroupStructure
		{
			get { return Controls; }
		}

		protected override void AddParsedSubObject(object obj)
		{
			if(obj is PanelBarItemControl) Controls.Add((Control)obj);
		}
	}
}
