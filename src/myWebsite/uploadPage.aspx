<%@ Page Title="Upload a modification" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="myWebsite.uploadPage" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <p>Make <asp:TextBox ID="tb_Make" runat="server" /></p>
    <p>Model <asp:TextBox ID="tb_Model" runat="server" /></p>
    <p>Category <asp:TextBox ID="tb_Category" runat="server" /></p>
    <p>Brief description <asp:TextBox ID="tb_BriefDescrip" runat="server" /></p>
    <p>Description <asp:TextBox ID="tb_Description" runat="server" TextMode="MultiLine" /></p>
    <asp:RadioButtonList ID="rbl_Difficulty" runat="server">
        <asp:ListItem>Easy</asp:ListItem>
        <asp:ListItem>Medium</asp:ListItem>
        <asp:ListItem>Hard</asp:ListItem>
    </asp:RadioButtonList>
    <p>Picture <asp:FileUpload ID="f_Picture" runat="server" /></p>
    <asp:Button ID="btn_Submit" runat="server" Text="Submit" />
</asp:Content>
