Imports NEOCOREXMSLib

Public Class WebForm1
	Inherits System.Web.UI.Page

	Const gstrHost As String = "localhost"
	Const gstrPort As String = "7700"
	Const gstrUser As String = "Administrator"
	Const gstrPassword As String = "YOUR_PASSWORD"

	' QUERY_DEFAULT defines the default XML query sent to the server
	' You can modify this to almost any possible query
	Public Const QUERY_DEFAULT As String = "/ND/MetaData[SourceFile = *'.xv3']/SourceFile"

	''' <summary>
	''' After the split this holds the HTML-encoded raw result with &lt;br&gt; breaks, not the
	''' parenthesised text.
	''' </summary>
	Public gstrResult As String
	''' <summary>
	''' Rows are split on line feeds only, so a carriage return stays at the end of each row.
	''' </summary>
	Public garyResult() As Object

	'Variable which defines your query and allows parameter passing
	Public rqQuery As Object

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub

	Public Sub exampleUsingNeoCoreXMSviaCOM()
		' Connect and login to the NeoCoreXMS Server
		Dim objNeo As New NeoCoreAPI
		Dim strTestResult As String

		objNeo.connectToNeoCoreXMS(gstrHost, _
								gstrPort, _
								"en", _
								"UTF-8", _
								"DEFAULT")
		Try
			strTestResult = objNeo.login(gstrUser, gstrPassword)
			strTestResult = objNeo.isLoggedIn()

			' If the query or its formatting throws, the Catch shows the error instead of a result.
			Try
				' Execute a query
				' The syntax of the XML query is documented in the Programming(API) Guide
				' This query retrieves all of the .xv3 files from the NeoCore ND.
				' You will receive one "SourceFile" element for each .xv3 file within your
				' information space
				strTestResult = objNeo.queryXML(rqQuery)
				' Brackets become parentheses first because the next two lines match the parenthesised
				' tags. For example, "<SourceFile>a.xv3</SourceFile>" becomes " a.xv3 ".
				gstrResult = Replace(Replace(strTestResult, "<", "("), ">", ")")
				gstrResult = Replace(gstrResult, "(SourceFile)", " ")
				gstrResult = Replace(gstrResult, "(/SourceFile)", " ")
				gstrResult = Replace(gstrResult, vbTab, " ")
			Catch objError As Exception
				strTestResult = objError.Message
				' Replace all angle brackets with their HTML equivalent (do not want to interpret
				' returned text as part of the aspx FORM syntax)
				gstrResult = Replace(Replace(strTestResult, "<", "&lt;"), ">", "&gt;")
			End Try

			' Build an array of strings containing each row of the result
			garyResult = Split(gstrResult, vbLf)
			' replace line feeds with line breaks for display
			gstrResult = Replace(Server.HtmlEncode(strTestResult), vbLf, "<br>")
		Finally
			' Logout of current session with the NeoCoreXMS
			' Teardown reverses setup, even after an error: logout before closeConnection.
			strTestResult = objNeo.logout()
			objNeo.closeConnection()
			objNeo = Nothing
			strTestResult = Nothing
		End Try
	End Sub
End Class
