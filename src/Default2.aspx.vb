' Renders a logged-in student's grade report page from an Access database: a school header, the
' student's identity, credit and GPA totals, a per-subject transcript grid, and a chart comparing
' the student's per-term GPA with the grade-level average. Page_Load does everything in one pass
' and opens a fresh OleDb connection for each step. Flags read from Config.txt decide whether
' ranks appear as digits and whether the print buttons show. Student names and subject titles go
' through the same character-rearranging grid routine before display: it is inlined in Page_Load
' for names and lives in showmyname for titles. After all reads, two counters are incremented and
' display strings are left in Session before the print buttons transfer to PDF pages.
Imports System
Imports System.Data.OleDb
Imports System.Data
Imports System.Web.UI.DataVisualization.Charting
Imports System.Drawing
Imports System.Web.UI.WebControls

Partial Class Default2
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Base row width for showmyname: titles of up to 5 characters are returned unchanged, and
    ''' longer ones are laid out in rows 5 to 9 characters wide.
    ''' </summary>
    Const zmaxch As Integer = 5

    ''' <summary>
    ''' Runs on every request, postbacks included, because it never checks IsPostBack. A click on a
    ''' print button therefore repeats every query and both counter updates before its handler
    ''' transfers away. Step order matters: the student row read here supplies the status column
    ''' name, the GPA6Term filter and the chart data, and the updates run only after all reads.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The login password held in Session is matched against the BIRTHDAY column of the student
        ' table, not a separate password field.
        Dim StudId As String = Session("UserID")
        Dim Birthday As String = Session("UserPW")

        Dim zGradeCountSql As String = ""

        Dim zStudentCountSql As String = ""

        '-----------------------------------
        Dim zShowRank As Boolean = False
        Dim zShowPrint As Boolean = False

        Dim zGpaTermSql As String = ""
        ' Config.txt is read by position: line one enables rank digits only when it is exactly
        ' RANK=1, and line two enables printing only when it is exactly PRINT=1. Any other text
        ' leaves that flag False.
        Dim Path As String = Server.MapPath("~/Config.txt")
        Dim fs As New System.IO.FileStream(Path, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim sc As New System.IO.StreamReader(fs)
        Dim zConfigLine As String = sc.ReadLine()
        ' In Visual Basic a string equals Nothing when it is Nothing or empty, so a missing or
        ' blank first line skips reading line two and both flags stay False.
        If zConfigLine = Nothing Then
        Else
            If zConfigLine = "RANK=1" Then
                zShowRank = True
            End If
            zConfigLine = sc.ReadLine()
            If zConfigLine = Nothing Then
            Else
                If zConfigLine = "PRINT=1" Then
                    zShowPrint = True
                End If
            End If
        End If
        sc.Close()
        fs.Close()

        ' Session timeout is in minutes, so the session ends after 10 idle minutes.
        Session.Timeout = 10
        Dim zDbPassword As String = "YOUR_DB_PASSWORD"

        ' Every query below opens its own OleDbConnection with this same ACE connection string,
        ' which points to the Access file in the site root.
        Dim zPath = Server.MapPath("~/semesterweb.accdb")
        Dim ConnectString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & zPath & ";Jet OLEDB:Database Password=" & zDbPassword & ";Persist Security Info=False"


        Dim myadp As OleDbDataAdapter
        Dim myDs As DataSet
        Dim myDs0 As DataSet
        Dim myDs2 As DataSet
        Dim SQLCommand As String

        Dim SQLsearch As String

        Dim zRowS As DataRow

        '----------------------------------------- ชื่อโรงเรียน

        Dim SQLConnection As New OleDbConnection(ConnectString)


        ' Fill opens and closes the connection itself. Rows(0) below assumes the table has at
        ' least one row, and TOP 1 keeps only the first.
        SQLsearch = "SELECT top 1 [sch_id], [sch_name] , [sch_AMPHUR], [sch_PROVINCE] FROM [SchoolInformation]"
        myadp = New OleDbDataAdapter(SQLsearch, SQLConnection)
        myDs = New DataSet
        myadp.Fill(myDs, "information")

        Label1.Text = "โรงเรียน" & myDs.Tables("information").Rows(0)("sch_name").ToString() & "  อำเภอ" & myDs.Tables("information").Rows(0)("sch_AMPHUR").ToString() & "  จังหวัด" & myDs.Tables("information").Rows(0)("sch_PROVINCE").ToString() & "  [" & myDs.Tables("information").Rows(0)("sch_id").ToString() & "]"
        ' StudID is copied from UserID before the student lookup, so it is set even when the
        ' lookup fails.
        Session("StudID") = StudId

        Session("SchlName") = "โรงเรียน" & myDs.Tables("information").Rows(0)("sch_name").ToString() & "  " & myDs.Tables("information").Rows(0)("sch_PROVINCE").ToString()

        myDs = Nothing

        SQLConnection.Close()
        SQLConnection = Nothing

        Dim SQLConnection1 As New OleDbConnection(ConnectString)

        '------------------------------------------ ชื่อ-สกุลนักเรียน

        SQLsearch = "SELECT [ID], [NAMEX] , [xYearth], [xROOM],[xORDINAL],[xUnitA],[xUnitB],[xPassA],[xPassB],[xUnit],[xPass],[xGPA],[xTimes],[GPA_T1],[GPA_T2],[GPA_T3],[GPA_T4],[GPA_T5],[GPA_T6]" _
                 & ",[LRank],[CRank]" _
                 & " FROM [student] where [id] = ? and BIRTHDAY = ?"
        ' OleDb ignores parameter names and binds parameters by position to the ? markers, so @id
        ' must be added before @birthday to match the WHERE clause order. If(x, "") replaces a
        ' missing Session value with an empty string.
        myadp = New OleDbDataAdapter(SQLsearch, SQLConnection1)
        myadp.SelectCommand.Parameters.AddWithValue("@id", If(StudId, ""))
        myadp.SelectCommand.Parameters.AddWithValue("@birthday", If(Birthday, ""))
        myDs = New DataSet

        myadp.Fill(myDs, "student")
        ' Exactly one matching row is required; zero rows and several rows both go to the Else
        ' branch.
        If myDs.Tables("student").Rows.Count = 1 Then
            Dim zNAMEX1 As String = myDs.Tables("student").Rows(0)("NAMEX").ToString
            Dim zNAMEX2 As String = ""
            ' Names of 9 characters or fewer are shown as stored. Longer names go through the same
            ' grid rearrangement as showmyname, with 9 in place of zmaxch, so rows are 9 to 17
            ' wide.
            Dim zLenST As Integer = 9
            If zNAMEX1.Length <= zLenST Then
                zNAMEX2 = zNAMEX1
            Else
                Dim vlen, vlenZ1, n1, n2, i, j, k, m As Integer
                Dim vChar As Char
                Dim vString1, vString11, vString2 As String
                Dim AryChar(,) As String

                vString1 = zNAMEX1
                vString11 = ""

                vlen = vString1.Length()
                vChar = ""
                vString2 = ""
                i = 0
                j = 0
                k = 0
                m = 0
                ' The first pass walks backwards and collects the characters at positions vlen,
                ' vlen-2, and so on; for a 10-character input it takes positions 10, 8, 6, 4, 2 in
                ' that order.
                For i = vlen To 1 Step -2
                    vChar = vString1.Substring(i - 1, 1)
                    vString11 = vString11 & vChar
                Next

                vString2 = ""
                ' The second pass takes the remaining positions vlen-1, vlen-3, and so on, but
                ' prepends each one, so they end up in ascending order. For 10 characters that is
                ' 1, 3, 5, 7, 9, appended after the first pass.
                For i = vlen - 1 To 1 Step -2
                    vChar = vString1.Substring(i - 1, 1)
                    vString2 = vChar & vString2
                Next

                vString11 = vString11 & vString2

                vlen = zNAMEX1.Length

                n1 = 0
                For i = 1 To vlen
                    ' The row width comes from the sum of character codes, and that sum does not
                    ' depend on character order.
                    n1 = n1 + Asc(zNAMEX1.Substring(i - 1, 1))
                Next

                ' n2 = sum Mod 9 + 9 always lies in 9..17; for example, a sum of 500 gives 500 Mod
                ' 9 = 5, so n2 = 14.
                n2 = n1 Mod zLenST + zLenST
                vlenZ1 = 0

                ' vlenZ1 is the row count, the ceiling of vlen / n2: 20 characters with n2 = 14
                ' give 2 rows, and 28 characters also give exactly 2.
                If vlen Mod n2 > 0 Then
                    vlenZ1 = Int(vlen / n2) + 1
                Else
                    vlenZ1 = Int(vlen / n2) + 0
                End If

                ' The array is used 1-based, so each bound gets one extra slot and index 0 stays
                ' unused.
                ReDim AryChar(vlenZ1 + 1, n2 + 1)

                ' Every cell starts as the "#" marker. Cells whose position m exceeds vlen keep
                ' the marker, which shows where the last row ends.
                For i = 1 To vlenZ1
                    For j = 1 To n2
                        AryChar(i, j) = "#"
                    Next
                Next

                k = 0
                ' Characters of vString11 are dealt column by column (j outer, i inner). Cells
                ' whose row-major position m = (i-1)*n2 + j is beyond vlen are skipped, so exactly
                ' vlen characters are placed.
                For j = 1 To n2
                    For i = 1 To vlenZ1
                        m = ((i - 1) * n2) + 1 + (j - 1)
                        If m > vlen Then
                        Else
                            k = k + 1
                            AryChar(i, j) = vString11.Substring(k - 1, 1)
                        End If
                    Next
                Next

                vString1 = ""
                ' Reading back row by row stops each row at its first marker, and markers are left
                ' only in the last, partly filled row.
                For i = 1 To vlenZ1
                    For j = 1 To n2
                        If AryChar(i, j) = "#" Then
                            Exit For
                        Else
                            vString1 = vString1 & AryChar(i, j)
                        End If
                    Next
                Next

                ' Character code 251 in the result is turned into a space.
                zNAMEX2 = vString1.Replace(Chr(251), " ")
            End If

            Label3.Text = "หมายเลขประจำตัว " & myDs.Tables("student").Rows(0)("ID").ToString & "  ชื่อ-สกุล " & zNAMEX2 & "  ชั้นมัธยมศึกษาปีที่ " & myDs.Tables("student").Rows(0)("xYearth").ToString & "/" & myDs.Tables("student").Rows(0)("xROOM").ToString & " [@" & (myDs.Tables("student").Rows(0)("xTimes") + 1).ToString & "]"
            ' Session copies of the header text, without the view count, are stored so they are
            ' still available after a transfer to the print pages.
            Session("PrintSName") = "หมายเลขประจำตัว " & myDs.Tables("student").Rows(0)("ID").ToString & "  ชื่อ-สกุล " & zNAMEX2 & "  ชั้นมัธยมศึกษาปีที่ " & myDs.Tables("student").Rows(0)("xYearth").ToString & "/" & myDs.Tables("student").Rows(0)("xROOM").ToString

            Session("PrintSNameX") = zNAMEX2
            Session("PrintSNameF") = zNAMEX2 & "  ชั้นมัธยมศึกษาปีที่ " & myDs.Tables("student").Rows(0)("xYearth").ToString & "/" & myDs.Tables("student").Rows(0)("xROOM").ToString

            ' The view count xTimes is shown incremented in Label3 and raised by one in the table by
            ' this statement near the end of the method, after all reads have finished.
            zStudentCountSql = "update [student] set xTimes = xTimes + 1 where [id] = ?"

            Label4.Text = myDs.Tables("student").Rows(0)("xUnitA").ToString
            Label5.Text = myDs.Tables("student").Rows(0)("xPassA").ToString
            Label6.Text = myDs.Tables("student").Rows(0)("xUnitB").ToString
            Label7.Text = myDs.Tables("student").Rows(0)("xPassB").ToString
            Label8.Text = myDs.Tables("student").Rows(0)("xUnit").ToString
            Label9.Text = myDs.Tables("student").Rows(0)("xPass").ToString

            Label10.Text = myDs.Tables("student").Rows(0)("xGPA").ToString

            If zShowRank = True Then
                Label11.Text = myDs.Tables("student").Rows(0)("LRank").ToString & "/" & myDs.Tables("student").Rows(0)("CRank").ToString
            Else
                Label11.Text = digitstar(CInt(myDs.Tables("student").Rows(0)("LRank"))) & "/" & digitstar(CInt(myDs.Tables("student").Rows(0)("CRank")))

            End If

            ' Report1 follows the PRINT flag directly. Report2 is hidden here and may be shown
            ' later by the transcript grade check.
            If zShowPrint = True Then
                Report1.Visible = True
            Else
                Report1.Visible = False
            End If

            Report2.Visible = False

            ' The GPA6Term row chosen by the student's year level drives the chart at the end of
            ' the method.
            zGpaTermSql = "SELECT * FROM [GPA6Term] where Mo = '" & myDs.Tables("student").Rows(0)("xYearth").ToString & "'"

        Else
            myDs = Nothing
            SQLConnection1.Close()
            SQLConnection1 = Nothing

            Label3.Text = "* ไม่พบข้อมูลนักเรียนหมายเลขประจำตัว [" & StudId & "] *"


            ' Server.Transfer ends processing of this page, so the code after End If runs only
            ' when a single student row was found; the later reads of myDs rely on that.
            Server.Transfer("Default.aspx")
        End If

        Dim SQLConnection0 As New OleDbConnection(ConnectString)

        ' The status column name is built from the year level: for xYearth 4 it reads RecStatus4
        ' and aliases it as RecStatus.
        SQLsearch = "SELECT top 1 [Created], [xEDBE] , [xTerm], RecStatus" & myDs.Tables("student").Rows(0)("xYearth").ToString & " as RecStatus FROM [Telroren_Sollavia]"


        myadp = New OleDbDataAdapter(SQLsearch, SQLConnection0)
        myDs0 = New DataSet
        myadp.Fill(myDs0, "telroren")
        Label2.Text = "ระเบียนผลการเรียนภาคเรียนที่ " & myDs0.Tables("telroren").Rows(0)("xTerm").ToString & "  ปีการศึกษา " & myDs0.Tables("telroren").Rows(0)("xEDBE").ToString

        ' Built now but run only after the transcript is read. With no WHERE clause, it adds one
        ' to the year level's RecStatus column in every row of the table.
        zGradeCountSql = "update [Telroren_Sollavia] set RecStatus" & myDs.Tables("student").Rows(0)("xYearth").ToString & " = RecStatus" & myDs.Tables("student").Rows(0)("xYearth").ToString & " + 1"
        myDs0 = Nothing

        SQLConnection0.Close()
        SQLConnection0 = Nothing

        '---ผลการเรียน (เว็บไซต์ ชื่อ ภาษาไทยแบบวิถีไทย)

        SQLCommand = "SELECT TRANSCRIPTS.Code as [รหัส], SUBJECTS.Titles as [ชื่อวิชา], SUBJECTS.Types as [ประเภท],SUBJECTS.xCredits as [หน่วยกิต], TRANSCRIPTS.xUnitMark as [รวมหน่วย], TRANSCRIPTS.xMidtermMark as [กลางภาค], TRANSCRIPTS.xFinalMark as [ปลายภาค], TRANSCRIPTS.xTotalMark as [รวม], TRANSCRIPTS.Grade as [เกรด], TRANSCRIPTS.Exam_Grade as [แก้ตัว] , TRANSCRIPTS.QGrade as [คุณฯ], TRANSCRIPTS.LGrade as [อ่าน], TEACHER.FIRSTNAME as [ครู]" _
                     & " FROM (TRANSCRIPTS INNER JOIN TEACHER ON TRANSCRIPTS.TeacCode = TEACHER.TeacCode) INNER JOIN SUBJECTS ON (TRANSCRIPTS.Code = SUBJECTS.Code) And (TRANSCRIPTS.xYearth = SUBJECTS.xYearth) WHERE(((TRANSCRIPTS.ID) = ?)) ORDER BY SUBJECTS.Types, SUBJECTS.SubjCode;"

        Dim SQLConnection2 As New OleDbConnection(ConnectString)

        myadp = New OleDbDataAdapter(SQLCommand, SQLConnection2)
        myadp.SelectCommand.Parameters.AddWithValue("@id", If(StudId, ""))
        myDs2 = New DataSet
        myadp.Fill(myDs2, "TRANSCRIPTS")

        ' Before binding, each subject title in the Thai-aliased column is replaced with the
        ' output of showmyname. The aliases also become the grid's column headers.
        For Each zRowS In myDs2.Tables(0).Rows
            zRowS.SetField(Of String)("ชื่อวิชา", showmyname(zRowS("ชื่อวิชา").ToString.Trim))
        Next

        GridView1.DataSource = myDs2.Tables(0)
        GridView1.DataBind()
        GridView1.Visible = True


        ' Report2 is shown when PRINT=1 and at least one subject has a grade of 0, ร, มผ or มส;
        ' the loop stops at the first such row.
        Dim zGrade As String
        For Each zRowS In myDs2.Tables(0).Rows
            zGrade = zRowS("เกรด").ToString
            'ไม่ผ่าน	
            If (zGrade = "0" Or zGrade = "ร" Or zGrade = "มผ" Or zGrade = "มส" Or zGrade Is Nothing) And zShowPrint = True Then
                Report2.Visible = True
                Exit For
            End If
        Next

        myDs2 = Nothing
        SQLConnection2.Close()

        '----------------------------------------- Update Time Print
        Dim zconn1 As New OleDbConnection(ConnectString)
        ' Unlike Fill, ExecuteNonQuery needs an already open connection, so each update opens its
        ' connection explicitly.
        zconn1.Open()


        Dim zcmd1 As New OleDbCommand(zGradeCountSql, zconn1)
        Try
            zcmd1.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed update does not stop the page; its message overwrites the student header in
            ' Label3.
            Label3.Text = ex.Message
        End Try
        zconn1.Close()

        Dim zconn2 As New OleDbConnection(ConnectString)
        zconn2.Open()

        Dim zcmd2 As New OleDbCommand(zStudentCountSql, zconn2)
        ' This single positional parameter fills the ? in the xTimes update built earlier.
        zcmd2.Parameters.AddWithValue("@id", If(StudId, ""))

        Try
            zcmd2.ExecuteNonQuery()
        Catch ex As Exception
            Label3.Text = ex.Message
        End Try
        zconn2.Close()

        '----------------------------------------- GPA
        Dim cn1 As New OleDbConnection(ConnectString)

        myadp = New OleDbDataAdapter(zGpaTermSql, cn1)
        Dim myds1 As DataSet = New DataSet
        myadp.Fill(myds1, "GPA6Term")

        ' The chart length is set by the highest term whose grade-level GPA in GPA6Term exceeds
        ' 0.5, checked from term 6 downward. If GPA_T6 and GPA_T5 are 0 and GPA_T4 is 2.75, four
        ' points are drawn. If none of terms 2 to 6 qualify, only term 1 is drawn.
        If myds1.Tables("GPA6Term").Rows(0)("GPA_T6") > 0.5 Then

            Dim zalabel As String() = {"เทอม1", "เทอม2", "เทอม3", "เทอม4", "เทอม5", "เทอม6"}
            Dim Student As Double() = {0, 0, 0, 0, 0, 0}
            Dim yearth As Double() = {0, 0, 0, 0, 0, 0}

            ' Format with #.00 yields a string that is converted back to Double, which rounds to
            ' two decimals: 2.756 becomes 2.76. The lookup name Student finds the table filled as
            ' student because DataSet table lookup falls back to a case-insensitive match.
            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            Student(1) = Format(myDs.Tables("Student").Rows(0)("GPA_T2"), "#.00")
            Student(2) = Format(myDs.Tables("Student").Rows(0)("GPA_T3"), "#.00")
            Student(3) = Format(myDs.Tables("Student").Rows(0)("GPA_T4"), "#.00")
            Student(4) = Format(myDs.Tables("Student").Rows(0)("GPA_T5"), "#.00")
            Student(5) = Format(myDs.Tables("Student").Rows(0)("GPA_T6"), "#.00")

            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")
            yearth(1) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T2"), "#.00")
            yearth(2) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T3"), "#.00")
            yearth(3) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T4"), "#.00")
            yearth(4) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T5"), "#.00")
            yearth(5) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T6"), "#.00")


            ' Series1 holds the student's values and Series2 the grade-level values, both plotted
            ' against the same term labels.
            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})

        ElseIf myds1.Tables("GPA6Term").Rows(0)("GPA_T5") > 0.5 Then

            Dim zalabel As String() = {"เทอม1", "เทอม2", "เทอม3", "เทอม4", "เทอม5"}
            Dim Student As Double() = {0, 0, 0, 0, 0}
            Dim yearth As Double() = {0, 0, 0, 0, 0}

            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            Student(1) = Format(myDs.Tables("Student").Rows(0)("GPA_T2"), "#.00")
            Student(2) = Format(myDs.Tables("Student").Rows(0)("GPA_T3"), "#.00")
            Student(3) = Format(myDs.Tables("Student").Rows(0)("GPA_T4"), "#.00")
            Student(4) = Format(myDs.Tables("Student").Rows(0)("GPA_T5"), "#.00")

            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")
            yearth(1) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T2"), "#.00")
            yearth(2) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T3"), "#.00")
            yearth(3) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T4"), "#.00")
            yearth(4) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T5"), "#.00")


            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})

        ElseIf myds1.Tables("GPA6Term").Rows(0)("GPA_T4") > 0.5 Then

            Dim zalabel As String() = {"เทอม1", "เทอม2", "เทอม3", "เทอม4"}
            Dim Student As Double() = {0, 0, 0, 0}
            Dim yearth As Double() = {0, 0, 0, 0}

            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            Student(1) = Format(myDs.Tables("Student").Rows(0)("GPA_T2"), "#.00")
            Student(2) = Format(myDs.Tables("Student").Rows(0)("GPA_T3"), "#.00")
            Student(3) = Format(myDs.Tables("Student").Rows(0)("GPA_T4"), "#.00")

            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")
            yearth(1) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T2"), "#.00")
            yearth(2) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T3"), "#.00")
            yearth(3) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T4"), "#.00")


            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})

        ElseIf myds1.Tables("GPA6Term").Rows(0)("GPA_T3") > 0.5 Then

            Dim zalabel As String() = {"เทอม1", "เทอม2", "เทอม3"}
            Dim Student As Double() = {0, 0, 0}
            Dim yearth As Double() = {0, 0, 0}

            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            Student(1) = Format(myDs.Tables("Student").Rows(0)("GPA_T2"), "#.00")
            Student(2) = Format(myDs.Tables("Student").Rows(0)("GPA_T3"), "#.00")


            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")
            yearth(1) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T2"), "#.00")
            yearth(2) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T3"), "#.00")

            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})


        ElseIf myds1.Tables("GPA6Term").Rows(0)("GPA_T2") > 0.5 Then

            Dim zalabel As String() = {"เทอม1", "เทอม2"}
            Dim Student As Double() = {0, 0}
            Dim yearth As Double() = {0, 0}

            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            Student(1) = Format(myDs.Tables("Student").Rows(0)("GPA_T2"), "#.00")

            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")
            yearth(1) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T2"), "#.00")

            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})

        Else
            Dim zalabel As String() = {"เทอม1"}
            Dim Student As Double() = {0}
            Dim yearth As Double() = {0}

            Student(0) = Format(myDs.Tables("Student").Rows(0)("GPA_T1"), "#.00")
            yearth(0) = Format(myds1.Tables("GPA6Term").Rows(0)("GPA_T1"), "#.00")

            Chart1.Series("Series1").Points.DataBindXY(zalabel, New IEnumerable() {Student})
            Chart1.Series("Series2").Points.DataBindXY(zalabel, New IEnumerable() {yearth})
        End If

        ' Chart type and legend settings are applied once after the branches because they are the
        ' same in every case.
        Chart1.Series("Series1").ChartType = SeriesChartType.Line
        Chart1.Series("Series2").ChartType = SeriesChartType.Spline

        Chart1.Series("Series1").LegendText = "นักเรียน"
        Chart1.Series("Series2").LegendText = "ระดับชั้น"


        ' SQLConnection1 is released only here, at the end; Fill already closed it after the
        ' student query.
        myDs = Nothing
        SQLConnection1.Close()
        SQLConnection1 = Nothing

        myds1 = Nothing
        cn1.Close()
        cn1 = Nothing

    End Sub

    ''' <summary>
    ''' Colors a transcript row red when its grade column, index 8 in the SELECT list, is 0, ร or
    ''' มผ. Unlike the Report2 check, it does not include มส.
    ''' </summary>
    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound

        ' DataItem is used only inside the DataRow check, because header and footer rows carry no
        ' data item.
        Dim Row As DataRowView = e.Row.DataItem
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            If Row(8).ToString().ToLower() = "0" Or Row(8).ToString().ToLower() = "ร" Or Row(8).ToString().ToLower() = "มผ" Then
                e.Row.ForeColor = Color.Red
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns a rank into stars that reveal only its number of digits: 0-9 gives one star, 10-99
    ''' two, 100-999 three, and anything larger four. Negative values fall into the first case.
    ''' </summary>
    Function digitstar(ByVal n2 As Integer) As String
        Dim digitz As String
        Select Case n2
            Case Is < 10
                digitz = "*"

            Case Is < 100
                digitz = "**"

            Case Is < 1000
                digitz = "***"

            Case Else
                digitz = "****"
        End Select
        Return digitz
    End Function
    ''' <summary>
    ''' Shown only with PRINT=1. Because Page_Load runs before this handler, the counters are
    ''' incremented and the Session print strings refreshed before the transfer.
    ''' </summary>
    Protected Sub Report1_Click(sender As Object, e As System.EventArgs) Handles Report1.Click
        Server.Transfer("PrintGradePdf.aspx")
    End Sub
    ''' <summary>
    ''' Shown only when PRINT=1 and the grade check in Page_Load found a failing grade.
    ''' </summary>
    Protected Sub Report2_Click(sender As Object, e As System.EventArgs) Handles Report2.Click
        Server.Transfer("PrintFailPdf.aspx")
    End Sub
    ''' <summary>
    ''' Shared, so it runs without a page instance. It uses the same reverse-interleave and
    ''' column-grid steps as the name code in Page_Load, with zmaxch as the base width.
    ''' </summary>
    Public Shared Function showmyname(ztxt As String) As String
        Dim zResult As String = ""
        ' Worked trace for ABCDEFG: the two passes give GECA + BDF = GECABDF. Codes 65 to 71 sum
        ' to 476, and 476 Mod 5 = 1, so n2 = 6 and 7 characters need 2 rows. Column filling puts G
        ' and E in column 1 and C, A, B, D, F across the rest of row 1. Reading the rows gives
        ' GCABDF then E, so the result is GCABDFE.
        If ztxt.Length <= zmaxch Then
            zResult = ztxt
        Else
            Dim n1, n2, i, j, k, m As Integer
            Dim vChar As Char
            Dim vString1, vString11, vString2 As String
            Dim AryChar(,) As String
            Dim vlen As Integer
            Dim vlenZ As Integer

            vString1 = ztxt
            vString11 = ""

            vlen = vString1.Length()
            vChar = ""
            vString2 = ""
            i = 0
            j = 0
            k = 0
            m = 0
            For i = vlen To 1 Step -2
                vChar = vString1.Substring(i - 1, 1)
                vString11 = vString11 & vChar
            Next

            vString2 = ""
            For i = vlen - 1 To 1 Step -2
                vChar = vString1.Substring(i - 1, 1)
                vString2 = vChar & vString2
            Next

            vString11 = vString11 & vString2

            vlen = ztxt.Length

            n1 = 0
            For i = 1 To vlen
                n1 = n1 + Asc(ztxt.Substring(i - 1, 1))
            Next

            ' n2 always lies between 5 and 9, so titles of 6 to 9 characters need one or two rows.
            n2 = n1 Mod zmaxch + zmaxch
            vlenZ = 0

            If vlen Mod n2 > 0 Then
                vlenZ = Int(vlen / n2) + 1
            Else
                vlenZ = Int(vlen / n2) + 0
            End If

            ReDim AryChar(vlenZ + 1, n2 + 1)

            For i = 1 To vlenZ
                For j = 1 To n2
                    AryChar(i, j) = "#"
                Next
            Next

            k = 0
            For j = 1 To n2
                For i = 1 To vlenZ
                    m = ((i - 1) * n2) + 1 + (j - 1)
                    If m > vlen Then
                    Else
                        k = k + 1
                        AryChar(i, j) = vString11.Substring(k - 1, 1)
                    End If
                Next
            Next

            vString1 = ""
            For i = 1 To vlenZ
                For j = 1 To n2
                    If AryChar(i, j) = "#" Then
                        Exit For
                    Else
                        vString1 = vString1 & AryChar(i, j)
                    End If
                Next
            Next

            zResult = vString1.Replace(Chr(251), " ")
        End If
        Return zResult
    End Function
End Class
