<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.DateTime" %>
<asp:Calendar ID="Calendar1" runat="server" />
