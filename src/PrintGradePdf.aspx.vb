Partial Class PrintGradePdf
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The grade record as PDF: school, student line and every subject of the student.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GradePdf.Send(Response, {Session("SchlName"), Session("PrintSName")}, GradePdf.Subjects(Session("StudID")))
    End Sub
End Class
