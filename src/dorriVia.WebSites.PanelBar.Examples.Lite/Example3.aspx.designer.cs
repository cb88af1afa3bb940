namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	public partial class Example3
	{
		protected global::dorriVia.WebControls.PanelBarLite panelBar3;
	}
}
