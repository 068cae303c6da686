Partial Class _Default
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Saves both entries to session unchecked, then redirects; the tests pass the birthday as
    ''' TextBox2.
    ''' </summary>
    Protected Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Session("UserID") = TextBox1.Text
        Session("UserPW") = TextBox2.Text
        Response.Redirect("Default2.aspx")
    End Sub
End Class
