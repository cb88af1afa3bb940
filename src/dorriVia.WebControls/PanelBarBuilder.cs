using System;
using System.Collections;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace dorriVia.WebControls
{
	/// <summary>
	/// Tells the ASP.NET page parser how to build the panel bar's child controls from markup.
	/// </summary>
	internal class PanelBarBuilder : ControlBuilder
	{
		/// <summary>
		/// Whitespace between child tags is dropped rather than becoming literal controls.
		/// </summary>
		public override bool AllowWhitespaceLiterals()
		{
			return false;
		}

		/// <summary>
		/// The tag match ignores case and accepts the name with or without the "dratedex:" prefix.
		/// Any other tag becomes a plain Control.
		/// </summary>
		public override Type GetChildControlType(string tagName,IDictionary attribs)
		{
			if(tagName.ToLower() == "panelbargroup" || tagName.ToLower() == "dratedex:panelbargroup") 
				return typeof(PanelBarGroupControl);

			return typeof(Control);
		}
	}
}
