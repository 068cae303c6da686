Partial Class PrintFailPdf
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The failed subjects as PDF: school, student and class, the subjects graded 0, ร, มผ or มส,
    ''' and a line for the student's signature.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim zTable As DataTable = GradePdf.Subjects(Session("StudID"))
        For Each zRowS As DataRow In zTable.Select()
            Dim zGrade As String = zRowS("เกรด").ToString
            If Not (zGrade = "0" Or zGrade = "ร" Or zGrade = "มผ" Or zGrade = "มส") Then
                zRowS.Delete()
            End If
        Next
        zTable.AcceptChanges()
        GradePdf.Send(Response, {Session("SchlName"), "รายวิชาที่ไม่ผ่าน " & Session("PrintSNameF")}, zTable, "ลงชื่อ ........................ นักเรียน (" & Session("PrintSNameX") & ")")
    End Sub
End Class
