<%@ Page Language="vb" AutoEventWireup="false" Codebehind="xmlaccess.aspx.vb" Inherits="xvldemo.WebForm1" %>
<%
rqQuery = Request.Form("query")
If rqQuery = "" Then rqQuery = QUERY_DEFAULT
exampleUsingNeoCoreXMSviaCOM()
%>
<html>
<body>
<form id="Form1" method="post" runat="server">
	<input type="text" name="query" size="80" value="<%= Server.HtmlEncode(rqQuery) %>">
	<input id="Submit1" type="submit" value="Query" runat="server">
</form>
<% For Each strRow As Object In garyResult %><div><%= strRow %></div><% Next %>
<hr>
<%= gstrResult %>
<asp:Xml id="Xml1" runat="server" />
</body>
</html>
