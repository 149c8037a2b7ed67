<%@ WebService Language="C#" Class="MRA.ReasonServices" %>
