<%@ Application Language="C#" Inherits="ElnoZa.Global" %>
