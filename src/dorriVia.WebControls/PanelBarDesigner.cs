/*
 * Builds the HTML that a visual designer shows for a PanelBar at design time. GetDesignTimeHtml
 * casts the designed component to PanelBar. When both its menu structure and its group array are
 * empty, it returns the fixed placeholder from GetEmptyDesignTimeHtml. Otherwise it captures the
 * control's own DoRender output as a string. GetErrorDesignTimeHtml supplies a fixed notice table
 * in place of the control's markup.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;

namespace dorriVia.WebControls
{
	public class PanelBarDesigner : ControlDesigner
	{
        public override string GetDesignTimeHtml()
        {
            // The cast throws if this designer is attached to a component that is not a PanelBar.
            PanelBar pb = (PanelBar) Component;
            
            if (pb.MenuStructure.Count == 0 && pb.PanelBarGroups.Length == 0) return GetEmptyDesignTimeHtml();

            else
            {
             
                System.Text.StringBuilder sb = new System.Text.StringBuilder();
                // The writer appends into sb, so whatever DoRender writes becomes the markup
                // returned below.
                System.Web.UI.HtmlTextWriter output = new System.Web.UI.HtmlTextWriter(new System.IO.StringWriter(sb));

                pb.DoRender(output);
                
                return sb.ToString();
                
            }
            
        }

	    protected override string GetEmptyDesignTimeHtml()
        {
            return "<table width=200 style=\"padding: 5; border: dotted 1px gray; font-family: Verdana; text-align: center;\"><tr><td><b>drateDex</b> PanelBar.NET<br><span style=\"font-size: 10px; color: gray\">Please use the property sheet to add groups and items.</span></td></tr></table>";

        }

        protected override string GetErrorDesignTimeHtml(Exception e)
        {
            return "<table width=200 style=\"padding: 5; border: dotted 1px gray; font-family: Verdana; text-align: center;\"><tr><td><b>drateDex</b> PanelBar.NET<br><span style=\"font-size: 10px; color: gray\">Error has occured while trying to render the control. Please check your PanelBar.NET configuration and try again. If the problem persists contact support@vendor.example</span></td></tr></table>";

	    }
	}
}
