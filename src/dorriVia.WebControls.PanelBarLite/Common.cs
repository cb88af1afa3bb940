/*
 * Carries a browser script for a collapsible panel bar: constructors for header and item records,
 * and a bar class built from a client id, an array of those records and color settings. The
 * mouse-over and mouse-out handlers recolor items, headers and the group border, then refresh the
 * header image. Clicking a header toggles its group. Expand and collapse both refresh the image
 * and write the group's new state to a cookie, which Initialize reads back for each entry on the
 * next page load.
 */
namespace dorriVia.WebControls {
    using System;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Resources;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.Design;

    /// <summary>
    /// Holds the shared browser script as a single string, so the control can write it into the
    /// page before any panel bar object is created.
    /// </summary>
    internal class Common
    {
      /// <summary>
      /// Element ids are the client id, then Item or Group, then the index in PanelStructure. For
      /// ClientId Bar, header 2 uses BarItem2, its group uses BarGroup2, and its state is kept in a
      /// cookie named BarState2. Each header entry needs both elements on the page, because
      /// DoRollover reads the group's style without checking for it. Initialize expands on a stored
      /// 1, collapses on any other stored value, and keeps the rendered display when no cookie is
      /// found. DoRollover shows ImageCollapsed only when the group is hidden and that image
      /// exists, and otherwise shows ImageExpanded. A header without an IMG element is left
      /// unchanged.
      /// </summary>
      internal static string CoreJavascript = @"
<script language=""javascript""><!--
       //////////////////////////////////////////////////////
      //////////////////////////////////////////////////////
     ////                                              ////
    ////   drateDex PanelBar.NET Pro Core Javascript   ////
   ////                                              ////
  //////////////////////////////////////////////////////
 //////////////////////////////////////////////////////



///////////////////////////////////////
// drateDex PanelBar.NET Group Object //
///////////////////////////////////////

function drateDexPanelbarGroup(Label, ImageExpanded, ImageCollapsed)
{
	this.Label = Label;

	if (ImageExpanded)
	{
		this.ImageExpanded = new Image();

		this.ImageExpanded.src = ImageExpanded;
	}
	else
		this.ImageExpanded = null;

	if (ImageCollapsed)
	{
		this.ImageCollapsed = new Image();

		this.ImageCollapsed.src = ImageCollapsed;
	}
	else
		this.ImageCollapsed = null;

	this.ItemType = ""Header"";
}

//////////////////////////////////////
// drateDex PanelBar.NET Item Object //
//////////////////////////////////////

function drateDexPanelbarItem(Label, Href, ImageDown)
{
	this.Label = Label;
	this.Href = Href;

	if (ImageDown)
	{
		this.ImageDown = new Image();

		this.ImageDown.src = ImageDown;
	}

	this.ItemType = ""Item"";
}

//////////////////////////////////////
// drateDex PanelBar.NET Constructor //
//////////////////////////////////////

function drateDexPanelbarClass(ClientId,        PanelStructure,      HeaderColor,
							  HeaderColorOver, HeaderBackColor,     HeaderBackColorOver,
							  MenuBorderColor, MenuBorderColorOver, MenuBorderWidth,
							  ItemBackColor,   ItemBackColorOver)
{
	this.ClientId = ClientId;

	this.PanelStructure = PanelStructure;
	this.HeaderColor = HeaderColor;
	this.HeaderColorOver = HeaderColorOver;
	this.HeaderBackColor = HeaderBackColor;
	this.HeaderBackColorOver = HeaderBackColorOver;
	this.MenuBorderColor = MenuBorderColor;
	this.MenuBorderColorOver = MenuBorderColorOver;
	this.MenuBorderWidth = MenuBorderWidth;
	this.ItemBackColorOver = ItemBackColorOver;
	this.ItemBackColor = ItemBackColor;
}

/////////////////////////////////////////
// drateDex PanelBar.NET Event handlers //
/////////////////////////////////////////

drateDexPanelbarClass.prototype.onOver = function(ElementObj, ElementIndex)
{
	var ItemType = this.GetItemFromArray(ElementIndex).ItemType;

	if (ItemType == ""Item"")
	{
		ElementObj.style.backgroundColor = this.ItemBackColorOver;

		if (this.ItemBorderColorOver)
		{
			ElementObj.style.border = ""1px solid "" + this.ItemBorderColorOver;

			ElementObj.style.margin = ""0px 0px 0px 0px"";
		}
	}

	if (ItemType == ""Header"")
	{
		if (this.HeaderBackColorOver)
		{
			ElementObj.style.backgroundColor = this.HeaderBackColorOver;

			ElementObj.bgColor = this.HeaderBackColorOver;
		}

		if (this.HeaderColorOver)
		{
			ElementObj.style.color = this.HeaderColorOver;
		}

		if (this.MenuBorderWidth)
		{
			var GroupObj = this.GetElement(this.ClientId + ""Group"" + ElementIndex);

			if (GroupObj && GroupObj.style)
			{
				var BorderStyle = this.MenuBorderWidth + "" solid ""
													   + this.MenuBorderColorOver;

				GroupObj.style.borderLeft = BorderStyle;
				GroupObj.style.borderBottom = BorderStyle;
				GroupObj.style.borderRight = BorderStyle;
			}
		}
	}

	this.DoRollover(ElementIndex, true);
};

drateDexPanelbarClass.prototype.onOut = function(ElementObj, ElementIndex)
{
	var ItemType = this.GetItemFromArray(ElementIndex).ItemType;

	if (ItemType == ""Item"")
	{
		ElementObj.style.backgroundColor = """";

		if (parseInt(ElementObj.style.borderWidth) > 0)
		{
			ElementObj.style.margin = ""1px 1px 1px 1px"";

			ElementObj.style.border = ""0px solid white"";
		}
	}
	else
	{
		if (this.HeaderBackColorOver)
		{
			ElementObj.style.backgroundColor = this.HeaderBackColor;

			ElementObj.bgColor = this.HeaderBackColor;
		}

		if (this.HeaderColorOver)
			ElementObj.style.color = this.HeaderColor;

		if (this.MenuBorderWidth)
		{
			var GroupObj = this.GetElement(this.ClientId + ""Group"" + ElementIndex);

			if (GroupObj && GroupObj.style)
			{
				var _BorderStyle = this.MenuBorderWidth + "" solid ""
														+ this.MenuBorderColor;

				GroupObj.style.borderLeft = _BorderStyle;
				GroupObj.style.borderBottom = _BorderStyle;
				GroupObj.style.borderRight = _BorderStyle;
			}
		}
	}

	this.DoRollover(ElementIndex);
};

drateDexPanelbarClass.prototype.onClick = function(ElementIndex)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);
	var DisplayStyle = """";

	if (HtmlObj)
	{
		DisplayStyle = HtmlObj.style.display;

		if (DisplayStyle != ""none"")
			this.CollapseGroup(ElementIndex);
		else
			this.ExpandGroup(ElementIndex);
	}

	return true;
};

///////////////////////////////////////////
// drateDex PanelBar.NET Internal methods //
///////////////////////////////////////////

drateDexPanelbarClass.prototype.Initialize = function()
{
	for (var i = 0; i < this.PanelStructure.length; i++)
	{
		var CookieName = this.ClientId + ""State"" + i;
		var StateCookie = this.GetCookie(CookieName);
		
		if (StateCookie)
		{
			if (StateCookie == 1)
				this.ExpandGroup(i);
			else
				this.CollapseGroup(i);
		}
		
		this.DoRollover(i);
	}
};

drateDexPanelbarClass.prototype.DoRollover = function(ElementIndex, isOver)
{
	var ElementObj = this.GetItemFromArray(ElementIndex);

	if (ElementObj.ItemType == ""Header"")
	{
		var HeaderObj = this.GetElement(this.ClientId + ""Item"" + ElementIndex);

		var GroupObj = this.GetElement(this.ClientId + ""Group"" + ElementIndex);
		var isExpanded = (GroupObj.style.display != ""none"");
		var ImagesObj = HeaderObj.getElementsByTagName(""IMG"");

		if (ImagesObj.length <= 0)
			return;

		var image = ElementObj.ImageExpanded;

		if (!isExpanded && ElementObj.ImageCollapsed)
			image = ElementObj.ImageCollapsed;

		this.ChangeImage(ElementObj, HeaderObj, image);
	}
}

drateDexPanelbarClass.prototype.ChangeImage = function(ElementObj, HtmlObj, image)
{
	if (!ElementObj || !HtmlObj)
		return;

	var ImagesObj = HtmlObj.getElementsByTagName(""IMG"");

	if (ImagesObj.length > 0)
	{
		ImagesObj.item(0).src = image.src;
	}
};

drateDexPanelbarClass.prototype.ExpandGroup = function(ElementIndex)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);

	if (HtmlObj)
	{
		HtmlObj.style.display = """";

		this.DoRollover(ElementIndex);

		this.SaveStateToCookie(ElementIndex, true);
	}
};

drateDexPanelbarClass.prototype.CollapseGroup = function(ElementIndex)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);

	if (HtmlObj != null)
	{
		HtmlObj.style.display = ""none"";

		this.DoRollover(ElementIndex);
		
		this.SaveStateToCookie(ElementIndex, false);
	}
};

/////////////////////////////////////////
// drateDex PanelBar.NET Common methods //
/////////////////////////////////////////

drateDexPanelbarClass.prototype.GetItemFromArray = function(index)
{
	if (this.PanelStructure)
	return this.PanelStructure[index];
};

drateDexPanelbarClass.prototype.GetElement = function(ClientId)
{
	var ElementObj = null;

	if (document.getElementById)
		ElementObj = document.getElementById(ClientId);
	else if (document.all)
		ElementObj = document.all[ClientId];

	return ElementObj;
};

drateDexPanelbarClass.prototype.SaveStateToCookie = function (GroupIndex, IsExpanded)
{
	var CookieName = this.ClientId + ""State"" + GroupIndex;

	this.SetCookie(CookieName, IsExpanded?""1"":""0"");
};

drateDexPanelbarClass.prototype.SetCookie = function(cName, cValue)
{
	document.cookie = cName + ""="" + escape(cValue);
}

drateDexPanelbarClass.prototype.GetCookie = function(cName)
{
	var Cookies = document.cookie.split(""; "");

	for (var i = 0; i < Cookies.length; i++)
	{
		var Cookie = Cookies[i].split(""="");
		if (cName == Cookie[0])
			return unescape(Cookie[1]);
	}

	return null;
};
--></script>
";
    }
}
