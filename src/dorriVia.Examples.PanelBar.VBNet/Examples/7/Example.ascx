<%@ Control Inherits="dorriVia.Examples.PanelBar.VBNet.Example_7" AutoEventWireup="false" %>
<%@ Register TagPrefix="dratedex" Namespace="dorriVia.WebControls" Assembly="dorriVia.WebControls" %>
<dratedex:PanelBar id="panelbar7" runat="server" Width="180px" Font-Names="Verdana" Font-Size="8pt" ItemBackColor="#FFF8DC" ItemBackColorOver="#F0C060" MenuBorderColor="#C08000" MenuBorderColorOver="#FF8000" />
