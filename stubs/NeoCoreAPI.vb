' Stand-in for the NeoCore XMS COM client library and its server, written from the page's calls.
' The information space (the ND) is one XML document, in the file that the environment variable
' NEOCOREXMS_ND names; a query runs on it as XPath. No network is used.
Public Class NeoCoreAPI
	Private mobjND As System.Xml.XmlDocument
	Private mblnLoggedIn As Boolean

	Public Sub connectToNeoCoreXMS(ByVal host As String, ByVal port As String, ByVal language As String, _
								ByVal encoding As String, ByVal profile As String)
		mobjND = New System.Xml.XmlDocument
		mobjND.Load(Environment.GetEnvironmentVariable("NEOCOREXMS_ND"))
	End Sub

	' A plain stand-in for sign-in: it checks no password.
	Public Function login(ByVal user As String, ByVal password As String) As String
		mblnLoggedIn = True
		Return "<login>" & user & "</login>"
	End Function

	Public Function isLoggedIn() As String
		Return "<isLoggedIn>" & mblnLoggedIn & "</isLoggedIn>"
	End Function

	''' <summary>
	''' Returns the XML of each selected node, one to a line ending in CR LF. A value written
	''' *'text' means "ends with text"; XPath 1.0 has no ends-with, so X = *'text' is rewritten.
	''' A malformed query throws.
	''' </summary>
	Public Function queryXML(ByVal query As String) As String
		Dim strXPath As String = System.Text.RegularExpressions.Regex.Replace(query, _
			"([^\[\]=\s]+)\s*=\s*\*('[^']*')", "substring($1, string-length($1) - string-length($2) + 1) = $2")
		queryXML = ""
		For Each objNode As System.Xml.XmlNode In mobjND.SelectNodes(strXPath)
			queryXML &= objNode.OuterXml & vbCrLf
		Next
	End Function

	Public Function logout() As String
		mblnLoggedIn = False
		Return "<logout/>"
	End Function

	Public Sub closeConnection()
		mobjND = Nothing
	End Sub
End Class
