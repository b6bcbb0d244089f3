<%@ Page Title="Statistics" Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" Inherits="myWebsite.siteStatistics" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSource1" />
    <asp:SqlDataSource ID="SqlDataSource1" runat="server"
        ConnectionString="<%$ ConnectionStrings:MotorcyclesConn %>"
        ProviderName="<%$ ConnectionStrings:MotorcyclesConn.ProviderName %>"
        SelectCommand="SELECT MotorcycleFKID, COUNT(Rating) AS Ratings, AVG(Rating) AS AverageRating FROM ModificationRatings GROUP BY MotorcycleFKID" />
</asp:Content>
