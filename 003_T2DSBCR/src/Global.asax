<%@ Application Language="C#" Inherits="T2DS_BCR.Global_asax" %>
