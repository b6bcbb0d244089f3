<%@ Page Title="Thank you" Language="C#" MasterPageFile="~/Site.Master" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <p>Thank you: your modification is uploaded.</p>
</asp:Content>
