<%@ Page Title="Rate a modification" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="myWebsite.ratings" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <ajaxToolkit:ToolkitScriptManager ID="ToolkitScriptManager1" runat="server" />
    <ajaxToolkit:Rating ID="Rating1" runat="server" />
    <asp:Button ID="btn_ChooseRating" runat="server" Text="Rate" />
</asp:Content>
