namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	public partial class Global
	{
		private System.ComponentModel.IContainer components;

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
	}
}
