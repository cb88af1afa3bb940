/*
 * Supplies the panel bar's browser behaviour as two script strings: a core script that defines
 * header and item records and a bar class, and a scroll script that adds methods to that same
 * class. The core class finds elements by the control's client id plus an underscore, a role such
 * as Item, Group, GroupContainer or ScrollerUp, and the index in the structure array. Server
 * markup must render matching ids. A click toggles a group, optionally closing all the others
 * first, and every expand or collapse swaps images and records the state in one cookie per bar.
 * With scrollers on, Initialize defers InitializeScrollers to body onload.
 */
using System;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace dorriVia.WebControls
{
	/// <summary>
	/// Holds the client-side script for the panel bar as C# strings, so the control can write it
	/// into the page as-is rather than serving separate script files.
	/// </summary>
	internal class Common
    {
        /// <summary>
        /// Write-only: replaces "[CONTROL_ID]" in the shared static script. The script names no
        /// bar that way, since Initialize's body onload handler calls InitializeScrollers on the
        /// bar being initialized, so the shared script stays the same for every panel bar.
        /// </summary>
        internal static String JavascriptControlID
        {
            // Because the field is static, the replacement applies to every later render of every
            // panel bar in the application domain.
            set { CoreJavascript = CoreJavascript.Replace("[CONTROL_ID]", value); }
        }

        /// <summary>
        /// The state cookie holds index,value pairs joined by |. For ClientId Bar it is named
        /// Bar_State, for example 0,1|1,0. Saving group 1 as expanded rewrites its pair to 1,1, and
        /// a new index is appended. Initialize's StateCookie == 1 is a loose comparison, so the
        /// string 1 expands and 0 collapses; with no entry, the rendered display is recorded
        /// instead. For a collapsed header under the pointer, DoRollover tries ImageCollapsedOver,
        /// then ImageCollapsed, then ImageExpanded. With ImagePosition Background, ChangeImage sets
        /// or clears the last cell's background image instead of changing an IMG source.
        /// </summary>
        internal static String CoreJavascript =
        @"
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

function drateDexPanelbarGroup(Label,          ImageExpanded,      ImageExpandedOver, 
							  ImageCollapsed, ImageCollapsedOver, ImagePosition)
{
	this.Label = Label;

	if (ImageExpanded)
	{
		this.ImageExpanded = new Image();

		this.ImageExpanded.src = ImageExpanded;
	}
	else
		this.ImageExpanded = null;

	if (ImageExpandedOver)
	{
		this.ImageExpandedOver = new Image();

		this.ImageExpandedOver.src = ImageExpandedOver;
	}
	else
		this.ImageExpandedOver = null;

	if (ImageCollapsed)
	{
		this.ImageCollapsed = new Image();

		this.ImageCollapsed.src = ImageCollapsed;
	}
	else
		this.ImageCollapsed = null;

	if (ImageCollapsedOver)
	{
		this.ImageCollapsedOver = new Image();

		this.ImageCollapsedOver.src = ImageCollapsedOver;
	}
	else
		this.ImageCollapsedOver = null;

	this.ImagePosition = ImagePosition;
	this.ItemType = ""Header"";
}

//////////////////////////////////////
// drateDex PanelBar.NET Item Object //
//////////////////////////////////////

function drateDexPanelbarItem(Label, Href, ImageDown, ImageOver, ImagePosition)
{
	this.Label = Label;
	this.Href = Href;
	this.ImageDown = null;

	if (ImageDown)
	{
		this.ImageDown = new Image();

		this.ImageDown.src = ImageDown;
	}

	if (ImageOver)
	{
		this.ImageOver = new Image();

		this.ImageOver.src = ImageOver;
	}
	else
		this.ImageOver = null;

	this.ImagePosition = ImagePosition;
	this.ItemType = ""Item"";
}

//////////////////////////////////////
// drateDex PanelBar.NET Constructor //
//////////////////////////////////////

function drateDexPanelbarClass(ClientId,        PanelStructure,      HeaderColor,
							  HeaderColorOver, HeaderBackColor,     HeaderBackColorOver,
							  MenuBorderColor, MenuBorderColorOver, MenuBorderWidth,
							  ItemBackColor,   ItemBackColorOver,   SingleExpandedMenu,
							  ExpandEffect,    GroupScrollers,      GroupHeight,
							  NoCookies)
{
	this.ClientId = ClientId + ""_"";
	this.ControlId = ClientId;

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
	this.SingleExpandedMenu = SingleExpandedMenu;
	this.ExpandEffect = ExpandEffect;
	this.GroupScrollers = GroupScrollers;
	this.GroupHeight = GroupHeight;
	this.NoCookies = NoCookies;
	this.GroupPosition = new Array();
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

	this.DoRollover(ElementIndex, false);
};

drateDexPanelbarClass.prototype.onClick = function(ElementIndex)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);
	var DisplayStyle = """";

	if (HtmlObj)
	{
		DisplayStyle = HtmlObj.style.display;

		if (this.SingleExpandedMenu)
		{
			if (DisplayStyle != ""none"")
				return true;

			for (var i = 0; i < this.PanelStructure.length; i++)
				this.CollapseGroup(i);
		}

		if (DisplayStyle != ""none"")
			this.CollapseGroup(ElementIndex, true);
		else
			this.ExpandGroup(ElementIndex, true, true);
	}

	return true;
};

///////////////////////////////////////////
// drateDex PanelBar.NET Internal methods //
///////////////////////////////////////////

drateDexPanelbarClass.prototype.Initialize = function()
{

	var CurrentGroup = 0;
	for (var i = 0; i < this.PanelStructure.length; i++)
	{
		var StateCookie = this.GetStateCookie(i);
		
		if (StateCookie)
		{
			if (StateCookie == 1)
			{
				this.ExpandGroup(i, false, false);
				CurrentGroup = i;
			}
			else
				this.CollapseGroup(i, false);
		}
		else
		{
			var GroupId = this.ClientId + ""Group"" + i;
			var HtmlObj = this.GetElement(GroupId);
			if (HtmlObj)
			{
				var DisplayStyle = HtmlObj.style.display;
				if (DisplayStyle != ""none"")
					this.SaveStateToCookie(i, true);
				else
					this.SaveStateToCookie(i, false);
			}
		}
		
		this.DoRollover(i, false);
		
	}
	if (this.GroupScrollers)
	{
		var PanelbarObj = this;
		window.document.body.onload = function() { PanelbarObj.InitializeScrollers(CurrentGroup) };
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

		if (ImagesObj.length <= 0 && ElementObj.ImagePosition != ""Background"")
			return;

		var image = ElementObj.ImageExpanded;

		if (isExpanded && isOver && ElementObj.ImageExpandedOver)
			image = ElementObj.ImageExpandedOver;

		if (!isExpanded && !isOver && ElementObj.ImageCollapsed)
			image = ElementObj.ImageCollapsed;

		if (!isExpanded && isOver && ElementObj.ImageCollapsedOver)
			image = ElementObj.ImageCollapsedOver;

		if (!isExpanded && isOver
						&& !ElementObj.ImageCollapsedOver && ElementObj.ImageCollapsed)
			image = ElementObj.ImageCollapsed;

		this.ChangeImage(ElementObj, HeaderObj, image);
	}

	if (ElementObj.ItemType == ""Item"")
	{
		var ItemObj = this.GetElement(this.ClientId + ""Item"" + ElementIndex);

		var ImagesObj = ItemObj.getElementsByTagName(""IMG"");

		if (ImagesObj.length <= 0 && ElementObj.ImagePosition != ""Background"")
			return;

		var image = ElementObj.ImageDown;

		if (isOver && ElementObj.ImageOver)
			image = ElementObj.ImageOver;

		this.ChangeImage(ElementObj, ItemObj, image);
	}
}

drateDexPanelbarClass.prototype.ChangeImage = function(ElementObj, HtmlObj, image)
{
	if (!ElementObj || !HtmlObj)
		return;

	var ImagesObj = HtmlObj.getElementsByTagName(""IMG"");

	if (ImagesObj.length > 0 || ElementObj.ImagePosition == ""Background"")
	{
		if (ElementObj.ImagePosition == ""Background"")
		{
			var CellsObj = HtmlObj.getElementsByTagName(""TD"");

			if (CellsObj.length > 0)
			{
				var LastCellObj = CellsObj.item(CellsObj.length - 1);

				LastCellObj.style.backgroundImage = image ? ""url("" + image.src + "")"" : """";
			}
		}
		else if (ImagesObj.length > 0 && image)
		{
			ImagesObj.item(0).src = image.src;
		}
	}
};

drateDexPanelbarClass.prototype.ExpandGroup = function(ElementIndex, isOver, applyEffect)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;
	var ContainerId = this.ClientId + ""GroupContainer"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);
	var ContainerObj = this.GetElement(ContainerId);
	var ScrollArrowUp = this.GetElement(this.ClientId + ""ScrollerUp"" + ElementIndex);
	var ScrollArrowDown = this.GetElement(this.ClientId + ""ScrollerDown"" + ElementIndex);

	if (HtmlObj)
	{
		if (applyEffect && this.ExpandEffect != """" && HtmlObj.style.filter != null
						&& HtmlObj.filters)
		{
			HtmlObj.style.filter = this.ExpandEffect;

			if (HtmlObj.filters[0])
			{
				if (HtmlObj.filters[0].orientation != null)
				HtmlObj.filters[0].orientation = ""vertical"";

				HtmlObj.filters[0].duration = 0.8;
				HtmlObj.filters[0].apply();
				HtmlObj.style.display = ""block"";
				HtmlObj.filters[0].play();
			}
		}

		HtmlObj.style.display = """";
		if (this.GroupScrollers && ContainerObj != null)
		{
			ContainerObj.style.display = """";
			if (ScrollArrowUp != null) ScrollArrowUp.style.display = """";
			if (ScrollArrowDown != null) ScrollArrowDown.style.display = """";
		}

		this.DoRollover(ElementIndex, isOver);

		if (this.GroupScrollers)
		{
			this.InitializeScrollers(ElementIndex);
		}

		this.SaveStateToCookie(ElementIndex, true);
	}
};

drateDexPanelbarClass.prototype.CollapseGroup = function(ElementIndex, isOver)
{
	var GroupId = this.ClientId + ""Group"" + ElementIndex;
	var ContainerId = this.ClientId + ""GroupContainer"" + ElementIndex;

	var HtmlObj = this.GetElement(GroupId);
	var ContainerObj = this.GetElement(ContainerId);
	var ScrollArrowUp = this.GetElement(this.ClientId + ""ScrollerUp"" + ElementIndex);
	var ScrollArrowDown = this.GetElement(this.ClientId + ""ScrollerDown"" + ElementIndex);

	if (HtmlObj != null)
	{
		HtmlObj.style.display = ""none"";
		if (this.GroupScrollers && ContainerObj != null)
		{
			ContainerObj.style.display = ""none"";
			if (ScrollArrowUp != null) ScrollArrowUp.style.display = ""none"";
			if (ScrollArrowDown != null) ScrollArrowDown.style.display = ""none"";
		}

		this.DoRollover(ElementIndex, isOver);
		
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
	this.SetStateCookie(GroupIndex, IsExpanded?""1"":""0"");
};

drateDexPanelbarClass.prototype.SetStateCookie = function(cName, cValue)
{
	var StateCookie = this.GetCookie(this.ClientId + ""State"");
	if (StateCookie == null || StateCookie == """")
	{
		this.SetCookie(this.ClientId + ""State"", cName + "","" + cValue);
		return;
	}

	var States = StateCookie.split(""|"");

	for (var i = 0; i < States.length; i++)
	{
		var State = States[i].split("","");
		if (cName == State[0])
		{
			States[i] = cName + "","" + cValue;
			this.SetCookie(this.ClientId + ""State"", States.join(""|""));
			return;
		}
	}

	States[States.length] = cName + "","" + cValue;
	this.SetCookie(this.ClientId + ""State"", States.join(""|""));
}

drateDexPanelbarClass.prototype.GetStateCookie = function(cName)
{
	var StateCookie = this.GetCookie(this.ClientId + ""State"");
	if (StateCookie == null || StateCookie == """") return null;
	var States = StateCookie.split(""|"");

	for (var i = 0; i < States.length; i++)
	{
		var State = States[i].split("","");
		if (cName == State[0])
			return State[1];
	}

	return null;
};
drateDexPanelbarClass.prototype.SetCookie = function(cName, cValue)
{
	if (!this.NoCookies)
		document.cookie = cName + ""="" + escape(cValue);
}

drateDexPanelbarClass.prototype.GetCookie = function(cName)
{
	if (!this.NoCookies)
	{
		var Cookies = document.cookie.split(""; "");

		for (var i = 0; i < Cookies.length; i++)
		{
			var Cookie = Cookies[i].split(""="");
			if (cName == Cookie[0])
				return unescape(Cookie[1]);
		}
	}

	return null;
};
--></script>
";
        /// <summary>
        /// Scroll script, emitted in addition to the core script; it relies on GetElement and
        /// ClientId from the core class. ScrollGroup moves the scroller's CSS top by 2 pixels every
        /// 10 ms until it reaches the group's GroupPosition when moving down (-2) or 0 when moving
        /// up (2). Any other amount stops the timer if one was started. The timer handle is a
        /// page-global, so at most one scroll runs at a time. InitializeScrollers sets the group's
        /// GroupPosition to GroupHeight minus the group's rendered height. For example, a height
        /// limit of 100 and a group 250 high give -150, so the content can move up by 150 pixels.
        /// The arrows are placed over the right edge of the group. The up arrow sits at the
        /// scroller's page top, and the down arrow at that top plus the height limit minus the
        /// arrow's own height. The -101 start value stays in place when the group fits and no
        /// arrows are placed.
        /// </summary>
        internal static String ScrollJavascript =
        @"
<script language=""javascript""><!--
/////////////////////////////////////////
// drateDex PanelBar.NET Scroll methods //
/////////////////////////////////////////

drateDexPanelbarClass.prototype.ScrollGroup = function(GroupIndex, ScrollAmount)
{
	
	var ContainerId = this.ClientId + ""GroupScroller"" + GroupIndex;

	var HtmlObj = this.GetElement(ContainerId);
	
	if (HtmlObj != null)
	{
		var ObjStyle = HtmlObj.style;
	
		if (ObjStyle != null)
		{
			var ScrollPosition = parseInt(ObjStyle.top) + ScrollAmount
			if(!ScrollPosition)
				ScrollPosition = 0
			if(ScrollAmount == -2)
			{
				if(ScrollPosition > this.GroupPosition[GroupIndex])
				{
					
					ObjStyle.top = ScrollPosition;
					timer = setTimeout(this.ControlId + '.ScrollGroup(' + GroupIndex + ',-2)', 10);
					this.BlockMovement = 1;
				}
			}
			else if(ScrollAmount == 2)
			{
				
				if(ScrollPosition < 0)
				{
					ObjStyle.top = ScrollPosition;
					timer = setTimeout(this.ControlId + '.ScrollGroup(' + GroupIndex + ',2)', 10);
					this.BlockMovement = 1
				}
			}
			else
			{
				if(this.BlockMovement == 1)
				{
					clearTimeout(timer)
				}
			}
		}
	}
}

function GetGrossOffsetLeft(Element) 
{
	var offset = 0
	while (Element.offsetParent) {
		Element = Element.offsetParent
		offset += Element.offsetLeft
	}
	return offset
}

function GetGrossOffsetTop(Element) 
{
	var offset = 0
	while (Element.offsetParent) {
		Element = Element.offsetParent
		offset += Element.offsetTop
	}
	return offset
}

drateDexPanelbarClass.prototype.InitializeScrollers = function(GroupIndex)
{
	var PanelBarGroupHeightLimit = this.GroupHeight;
	this.GroupPosition[GroupIndex] = -101;
	this.BlockMovement = 0;
	
	var ContainerId = this.ClientId + ""GroupContainer"" + GroupIndex;
	var ContainerObj = this.GetElement(ContainerId);

	ContainerObj.style.height = PanelBarGroupHeightLimit;

	var ScrollerId = this.ClientId + ""GroupScroller"" + GroupIndex;
	var ScrollerObj = this.GetElement(ScrollerId);
	
	var GroupId = this.ClientId + ""Group"" + GroupIndex;
	var GroupObj = this.GetElement(GroupId);
	
	if (GroupObj.offsetHeight > PanelBarGroupHeightLimit)
	{
		
		this.GroupPosition[GroupIndex] = PanelBarGroupHeightLimit - GroupObj.offsetHeight;
		var ScrollArrowUp = this.GetElement(this.ClientId + ""ScrollerUp"" + GroupIndex);
		var ScrollArrowDown = this.GetElement(this.ClientId + ""ScrollerDown"" + GroupIndex);
		
		ScrollArrowUp.style.top = GetGrossOffsetTop(ScrollerObj);
		ScrollArrowUp.style.left = GetGrossOffsetLeft(ScrollerObj) + (GroupObj.offsetWidth - ScrollArrowUp.offsetWidth);
		ScrollArrowDown.style.top = GetGrossOffsetTop(ScrollerObj) + PanelBarGroupHeightLimit - ScrollArrowDown.offsetHeight;
		ScrollArrowDown.style.left = GetGrossOffsetLeft(ScrollerObj) + (GroupObj.offsetWidth - ScrollArrowDown.offsetWidth);
	}
}
--></script>
";
    }
}
