<%@ Page AutoEventWireup="false" Inherits="WebEffects.PageDemo" %>
<html>
<head><title>Page Effects</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>Page effects: choose one to see it as the page loads</h3>
<asp:RadioButtonList id="optPD1" runat="server" AutoPostBack="true">
<asp:ListItem Selected="True">Fade In</asp:ListItem>
<asp:ListItem>Scrolling Title</asp:ListItem>
<asp:ListItem>Background Fade</asp:ListItem>
</asp:RadioButtonList>
<asp:Button id="cmdOK" runat="server" Text="Cursor Effects" />
<asp:Button id="cmdCode" runat="server" Text="Show Code" />
<asp:Button id="cmdExit" runat="server" Text="Exit" />
</form>
</body>
</html>
