<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Text_Contains" %>
<asp:TextBox ID="TextBox1" runat="server" />
