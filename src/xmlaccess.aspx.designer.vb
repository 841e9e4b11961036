Partial Public Class WebForm1

    '''<summary>
    '''Xml1 control.
    '''</summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml

    '''<summary>
    '''Submit1 control.
    '''</summary>
    Protected WithEvents Submit1 As System.Web.UI.HtmlControls.HtmlInputButton
End Class
