/*
 * Holds the text, link, image and layout settings of one item as plain string properties, with no
 * defaults, so each stays null until set. The attributes keep the type out of the toolbox and have
 * nested markup parsed as child controls rather than as property values. INamingContainer gives
 * any child controls their own ID scope.
 */
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace dorriVia.WebControls
{
	[
	    ToolboxItem(false),
	    ParseChildren(false),
        PersistChildren(false)
	]
	public class PanelBarItemControl : WebControl, INamingContainer
	{
	    /// <summary>
	    /// No setter checks, trims or converts its value, so null and empty strings pass through
	    /// unchanged.
	    /// </summary>
	    private string _Label;
        private string _Href;
        private string _HrefTarget;
        private string _Image;
        private string _ImageOver;
        /// <summary>
        /// The positions and TextColor are free strings here, and no set of accepted values is
        /// enforced.
        /// </summary>
        private string _LabelPosition;
        private string _ImagePosition;
        private string _TextColor;

	    public string Label
	    {
	        get { return _Label; }
            set { _Label = value; }
	    }

        public string Href
        {
            get { return _Href; }
            set { _Href = value; }
        }

        public string HrefTarget
        {
            get { return _HrefTarget; }
            set { _HrefTarget = value; }
        }

        public string Image
        {
            get { return _Image; }
            set { _Image = value; }
        }

        public string ImageOver
        {
            get { return _ImageOver; }
            set { _ImageOver = value; }
        }

        public string LabelPosition
        {
            get { return _LabelPosition; }
            set { _LabelPosition = value; }
        }

        public string ImagePosition
        {
            get { return _ImagePosition; }
            set { _ImagePosition = value; }
        }

        public string TextColor
        {
            get { return _TextColor; }
            set { _TextColor = value; }
        }
	}
}
