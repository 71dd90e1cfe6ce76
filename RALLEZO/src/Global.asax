<%@ Application Language="C#" Inherits="RALLEZO.Global_asax" %>
