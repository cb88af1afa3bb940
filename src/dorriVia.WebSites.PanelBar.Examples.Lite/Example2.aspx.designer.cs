namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	public partial class Example2
	{
		protected global::dorriVia.WebControls.PanelBarLite panelBar2;
	}
}
