<%@ Page AutoEventWireup="false" Inherits="WebEffects.CursorDemo" %>
<html>
<head><title>Cursor Effects</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>Cursor effects: choose one and move the mouse</h3>
<asp:RadioButtonList id="optCD1" runat="server" AutoPostBack="true">
<asp:ListItem Selected="True">Cross Hairs</asp:ListItem>
<asp:ListItem>Rotating Arrows</asp:ListItem>
<asp:ListItem>Spring Ball</asp:ListItem>
<asp:ListItem>Spring Ball (with text)</asp:ListItem>
<asp:ListItem>Text Circle</asp:ListItem>
<asp:ListItem>Text Circle Perspective</asp:ListItem>
<asp:ListItem>Text Tail</asp:ListItem>
<asp:ListItem>Three Comets</asp:ListItem>
<asp:ListItem>Wild Fire</asp:ListItem>
</asp:RadioButtonList>
<asp:Button id="cmdOK" runat="server" Text="Page Effects" />
<asp:Button id="cmdCode" runat="server" Text="Show Code" />
<asp:Button id="cmdExit" runat="server" Text="Exit" />
</form>
</body>
</html>
