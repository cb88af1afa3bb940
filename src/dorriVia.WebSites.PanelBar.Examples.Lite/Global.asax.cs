/*
 * Application-wide class that hooks the ASP.NET application and session lifecycle events; every
 * handler here has an empty body, so none of these events changes request handling.
 */
namespace dorriVia.WebSites.PanelBar.Examples.Lite
{
	using System;
	using System.Web;
	using System.Web.SessionState;

	public partial class Global : System.Web.HttpApplication
	{
		public Global()
		{			
			// Cleared before InitializeComponent runs, so that call starts from a null components
			// field.
			components = null;
			InitializeComponent();
		}	

		protected void Application_Start(Object sender, EventArgs e)
		{
		}

		protected void Session_Start(Object sender, EventArgs e)
		{
		}

		protected void Application_BeginRequest(Object sender, EventArgs e)
		{

		}

		protected void Application_EndRequest(Object sender, EventArgs e)
		{

		}

		protected void Application_AuthenticateRequest(Object sender, EventArgs e)
		{

		}

		protected void Application_Error(Object sender, EventArgs e)
		{

		}

		protected void Session_End(Object sender, EventArgs e)
		{

		}

		protected void Application_End(Object sender, EventArgs e)
		{

		}
	}
}
