''' <summary>
''' Runs ./start on an ND file of its own, waits until the page answers, and kills the whole
''' process tree at the end.
''' </summary>
Public Class SiteFixture
	Implements IDisposable

	''' <summary>
	''' The fixture polls this address to learn the site is up, and every test sends its GET or POST
	''' here.
	''' </summary>
	Public Const URL As String = "http://127.0.0.1:8080/xmlaccess.aspx"
	Public ReadOnly Client As New HttpClient With {.Timeout = TimeSpan.FromMinutes(3)}
	Private ReadOnly mobjStart As Process

	Public Sub New()
		Dim strND As String = Path.Combine(Path.GetTempPath(), "xvldemo-tests-ND.xml")
		' Two of the three source files end in .xv3 and one does not, so the tests can tell which
		' names a query selects; notes.txt is the second MetaData.
		File.WriteAllText(strND, "<ND><MetaData><SourceFile>alpha.xv3</SourceFile></MetaData>" & _
			"<MetaData><SourceFile>notes.txt</SourceFile></MetaData>" & _
			"<MetaData><SourceFile>beta.xv3</SourceFile></MetaData></ND>")
		Dim objInfo As New ProcessStartInfo(Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../start")))
		' The started process inherits this variable, and the ND is loaded from the file it names.
		objInfo.Environment("NEOCOREXMS_ND") = strND
		mobjStart = Process.Start(objInfo)
		' Up to 180 tries a second apart, about three minutes, before giving up.
		For intTry As Integer = 1 To 180
			Try
				' Refused connections throw and are swallowed so polling goes on; any success
				' status ends the constructor.
				If Client.GetAsync(URL).Result.IsSuccessStatusCode Then Return
			Catch
			End Try
			Threading.Thread.Sleep(1000)
		Next
		Dispose()
		Throw New TimeoutException("The page did not answer.")
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Kill(True) ends the whole process tree, not only the start script.
		mobjStart.Kill(True)
	End Sub
End Class

' Rows keep a trailing carriage return, so each match stays inside a row.
Public Class PageTests
	Implements IClassFixture(Of SiteFixture)

	Private ReadOnly mobjSite As SiteFixture

	Public Sub New(ByVal site As SiteFixture)
		mobjSite = site
	End Sub

	Private Function PostQuery(ByVal query As String) As String
		Dim objForm As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("query", query)})
		' Blocks for the reply and returns its body whatever the status code.
		Return mobjSite.Client.PostAsync(SiteFixture.URL, objForm).Result.Content.ReadAsStringAsync().Result
	End Function

	<Fact>
	Public Sub DefaultQueryListsTheXv3SourceFiles()
		Dim strPage As String = mobjSite.Client.GetStringAsync(SiteFixture.URL).Result
		Assert.Contains("<div> alpha.xv3 ", strPage)
		Assert.Contains("<div> beta.xv3 ", strPage)
		Assert.DoesNotContain("notes.txt", strPage)
	End Sub

	<Fact>
	Public Sub TypedQueryRunsThatQuery()
		Dim strPage As String = PostQuery("/ND/MetaData[2]/SourceFile")
		Assert.Contains("<div> notes.txt ", strPage)
		Assert.DoesNotContain("alpha.xv3", strPage)
		' A query that selects no node still yields an empty div before the rule.
		Assert.Contains("<div></div><hr>", PostQuery("/ND/None"))
	End Sub

	<Fact>
	Public Sub MalformedQueryShowsTheError()
		Dim strPage As String = PostQuery("/ND[")
		Assert.Contains("<div>Expression must evaluate to a node-set.</div>", strPage)
		Assert.DoesNotContain("isLoggedIn", strPage)
	End Sub
End Class
