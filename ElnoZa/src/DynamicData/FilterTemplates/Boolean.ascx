<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Boolean" %>
<asp:CheckBox ID="CheckBox1" runat="server" AutoPostBack="true" />
