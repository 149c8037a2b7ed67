<%@ WebHandler Language="C#" Class="MRA.PdfDownloadHandler" %>
