<%@ Application Language="C#" Inherits="T2DS_FDV.Global_asax" %>
