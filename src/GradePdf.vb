Imports System.Data.OleDb
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

''' <summary>
''' What PrintGradePdf.aspx and PrintFailPdf.aspx share: the student's subjects as the report's
''' grid shows them, and the PDF that is sent back.
''' </summary>
Public Module GradePdf

    Sub New()
        GlobalFontSettings.FontResolver = New GarudaFontResolver()
    End Sub

    ''' <summary>
    ''' Code, title (through showmyname, as in the grid), credits and grade of each subject of the
    ''' student, under the grid's column titles.
    ''' </summary>
    Function Subjects(StudId As String) As DataTable
        Dim ConnectString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & HttpContext.Current.Server.MapPath("~/semesterweb.accdb") & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=False"
        Dim myadp As New OleDbDataAdapter("SELECT TRANSCRIPTS.Code as [รหัส], SUBJECTS.Titles as [ชื่อวิชา], SUBJECTS.xCredits as [หน่วยกิต], TRANSCRIPTS.Grade as [เกรด]" _
                     & " FROM TRANSCRIPTS INNER JOIN SUBJECTS ON (TRANSCRIPTS.Code = SUBJECTS.Code) And (TRANSCRIPTS.xYearth = SUBJECTS.xYearth) WHERE TRANSCRIPTS.ID = ? ORDER BY SUBJECTS.Types, SUBJECTS.SubjCode", New OleDbConnection(ConnectString))
        myadp.SelectCommand.Parameters.AddWithValue("@id", If(StudId, ""))
        Dim myDs As New DataSet
        myadp.Fill(myDs, "TRANSCRIPTS")
        For Each zRowS As DataRow In myDs.Tables(0).Rows
            zRowS.SetField(Of String)("ชื่อวิชา", Default2.showmyname(zRowS("ชื่อวิชา").ToString.Trim))
        Next
        Return myDs.Tables(0)
    End Function

    ''' <summary>
    ''' Answers the request with an A4 PDF: the header lines, the subjects table, then the footer.
    ''' </summary>
    Sub Send(response As HttpResponse, header As String(), subjects As DataTable, Optional footer As String = "")
        Dim document As New PdfDocument
        Dim gfx = XGraphics.FromPdfPage(document.AddPage())
        Dim font As New XFont("Garuda", 12)
        Dim columnX = {40, 110, 400, 470}
        Dim y = 50
        For Each line In header
            gfx.DrawString(line, font, XBrushes.Black, 40, y)
            y += 20
        Next
        Dim titles = subjects.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray()
        For Each row In {titles}.Concat(subjects.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray.Select(Function(v) v.ToString).ToArray()))
            y += 20
            For i = 0 To columnX.Length - 1
                gfx.DrawString(row(i), font, XBrushes.Black, columnX(i), y)
            Next
        Next
        gfx.DrawString(footer, font, XBrushes.Black, 40, y + 40)
        Dim stream As New System.IO.MemoryStream
        document.Save(stream)
        response.Clear()
        response.ContentType = "application/pdf"
        response.BinaryWrite(stream.ToArray())
        response.End()
    End Sub
End Module

''' <summary>
''' Gives PDFsharp Debian's Garuda font (fonts-tlwg-garuda-ttf) for every face, for the Thai text.
''' </summary>
Public Class GarudaFontResolver
    Implements IFontResolver

    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo("Garuda")
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes("/usr/share/fonts/truetype/tlwg/Garuda.ttf")
    End Function
End Class
