namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	public partial class Example1
	{
		protected global::dorriVia.WebControls.PanelBarLite panelBar1;
	}
}
