<%@ Application Codebehind="Global.asax.cs" Inherits="MyWebsite.MvcApplication" Language="C#" %>
