<%@ Page Language="C#" AutoEventWireup="false" Inherits="GenericTreeDemo._Default" %>
<%-- Language="C#": Debian's Mono has no Visual Basic page compiler, and this page holds no code. --%>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Generic Tree Demo</title>
    <link id="Link1" runat="server" rel="stylesheet" type="text/css" href="~/StyleSheet.css" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="DemoScriptManager" runat="server" />
        <asp:UpdatePanel ID="CreateUpdatePanel" runat="server">
            <ContentTemplate>
                Create a root:
                <asp:DropDownList ID="dd1_Create" runat="server" AutoPostBack="true">
                    <asp:ListItem>< choose ></asp:ListItem>
                    <asp:ListItem>MusicFile</asp:ListItem>
                    <asp:ListItem>Picture</asp:ListItem>
                    <asp:ListItem>Favorite</asp:ListItem>
                    <asp:ListItem>Video</asp:ListItem>
                    <asp:ListItem>WordDocument</asp:ListItem>
                </asp:DropDownList>
                <asp:PlaceHolder ID="CreateHolder" runat="server" />
                <br /><asp:Button ID="CreateButton" runat="server" Text="Create" />
                <hr />
                Saved trees: <asp:DropDownList ID="FileList" runat="server" />
                <asp:Button ID="FileListClick" runat="server" Text="Load" />
                File name: <asp:TextBox ID="Filename" runat="server" />
                <asp:Button ID="SaveClick" runat="server" Text="Save" />
                <hr />
            </ContentTemplate>
        </asp:UpdatePanel>
        <asp:UpdatePanel ID="TreeDisplayUpdatePanel" runat="server">
            <ContentTemplate>
                <asp:PlaceHolder ID="TreeDisplayPlc" runat="server" EnableViewState="false" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
