<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.DateTime_Range" %>
<asp:Calendar ID="cMin" runat="server" />
<asp:Calendar ID="cMax" runat="server" />
