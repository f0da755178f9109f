<%@ Page AutoEventWireup="false" Inherits="ASPXpand.frmVisFunc" %>
<html>
<head><title>Visual Functions</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="lblMsg" runat="server" Text="Press each button in turn: Enter moves to the next field." /><br />
<asp:Label id="lblVF1" runat="server" Text="Hover over the two boxes for their tooltips." /><br />
<asp:TextBox id="txtVF1" runat="server" Text="Scrolling tooltip" />
<asp:TextBox id="txtVF2" runat="server" Text="Bottom tooltip" /><br />
<asp:Button id="cmdVF1" runat="server" Text="Add to Favorites" />
<asp:Button id="cmdVF2" runat="server" Text="Blink" />
<asp:Button id="cmdVF3" runat="server" Text="Open Child Window" /><br />
<asp:Button id="cmdVF4" runat="server" Text="Force Download" />
<asp:Button id="cmdVF5" runat="server" Text="Disable Controls" />
<asp:Button id="cmdVF6" runat="server" Text="Enable Controls" /><br />
<asp:Button id="cmdVF8" runat="server" Text="Move Position Button" />
<asp:Button id="cmdVF9" runat="server" Text="Send E-Mail" /><br />
<asp:Button id="cmdVF10" runat="server" Text="Message Box" />
<asp:Button id="cmdVF11" runat="server" Text="Resize and Move Window" /><br />
<asp:Button id="cmdVF12" runat="server" Text="Maximize Window" />
<asp:Button id="cmdVF13" runat="server" Text="Print" />
<asp:Button id="cmdVF14" runat="server" Text="Set Focus" /><br />
<asp:Button id="cmdVF7" runat="server" Text="Show Position" style="Z-INDEX: 105; LEFT: 24px; POSITION: absolute; TOP: 232px" />
<div style="height: 130px"></div>
Type some words:<br />
<asp:TextBox id="txtVF4" runat="server" TextMode="MultiLine" Rows="3" /><br />
Count: <asp:TextBox id="txtVF3" runat="server" /><br />
Result: <asp:TextBox id="txtVF5" runat="server" /><br />
<asp:Button id="cmdDemo" runat="server" Text="Show Code" />
</form>
</body>
</html>
