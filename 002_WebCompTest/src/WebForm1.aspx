<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebCompTest.WebForm1" %>
<html>
<head><title>Component Test</title></head>
<body>
<form id="Form1" method="post" runat="server">
<table>
<tr>
<td><asp:Label id="Label1" runat="server">Connection string to Bank1:</asp:Label><br>
<asp:TextBox id="txtConn1" runat="server" TextMode="MultiLine" Columns="30" Rows="3">Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank1</asp:TextBox></td>
<td><asp:Label id="Label2" runat="server">Connection string to Bank2:</asp:Label><br>
<asp:TextBox id="txtConn2" runat="server" TextMode="MultiLine" Columns="30" Rows="3">Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank2</asp:TextBox></td>
</tr>
<tr>
<td><asp:Label id="Label3" runat="server">Account for charge:</asp:Label><br>
<asp:TextBox id="txtAccount1" runat="server">Karl</asp:TextBox></td>
<td><asp:Label id="Label4" runat="server">Account for credit:</asp:Label><br>
<asp:TextBox id="txtAccount2" runat="server">Donald</asp:TextBox></td>
</tr>
<tr>
<td colspan="2" align="center"><asp:Label id="Label5" runat="server">Money to transfer:</asp:Label><br>
<asp:Label id="Label6" runat="server">Bank1</asp:Label>
<asp:TextBox id="txtAmount" runat="server" Columns="5">10</asp:TextBox>
<asp:Label id="Label8" runat="server">---&gt;</asp:Label>
<asp:Label id="Label7" runat="server">Bank2</asp:Label><br>
<asp:Button id="cmdTransfer" runat="server" Text="Transfer"></asp:Button></td>
</tr>
</table>
<asp:Label id="lblResult" runat="server"></asp:Label>
</form>
</body>
</html>
