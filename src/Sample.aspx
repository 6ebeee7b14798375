<%@ Page AutoEventWireup="false" Inherits="WebGraphApp_OWC11_Sample.WebForm1" %>
<!DOCTYPE html>
<html>
<head>
    <title>Sample</title>
</head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label id="Label1" runat="server">Chart type</asp:Label>
        <asp:DropDownList id="cboCharts" runat="server" AutoPostBack="True">
            <asp:ListItem Value="0">Column</asp:ListItem>
            <asp:ListItem Value="3">Bar</asp:ListItem>
            <asp:ListItem Value="6">Line</asp:ListItem>
            <asp:ListItem Value="21">Scatter</asp:ListItem>
            <asp:ListItem Value="27">Bubble</asp:ListItem>
            <asp:ListItem Value="39">StockHLC</asp:ListItem>
            <asp:ListItem Value="40">StockOHLC</asp:ListItem>
            <asp:ListItem Value="41">Polar</asp:ListItem>
            <asp:ListItem Value="-1">Combo</asp:ListItem>
        </asp:DropDownList>
        <br />
        <asp:Image id="Image1" runat="server" />
    </form>
</body>
</html>
