<%@ Page Language="C#" MasterPageFile="~/Site.master" %>
<%@ Import Namespace="System.Web.DynamicData" %>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <h2>Tables</h2>
  <ul>
  <% foreach (MetaTable table in MetaModel.Default.VisibleTables) { %>
    <li><a href="<%= table.ListActionPath %>"><%= table.DisplayName %></a></li>
  <% } %>
  </ul>
</asp:Content>
