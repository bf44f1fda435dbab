<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Integer_Range" %>
<asp:TextBox ID="tbMin" runat="server" />
<asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="tbMin" />
<asp:TextBox ID="tbMax" runat="server" />
<asp:RegularExpressionValidator ID="RegularExpressionValidator2" runat="server" ControlToValidate="tbMax" />
