Imports System.Reflection
Imports Npgsql
Imports PayrollMng

' What the tests share: a database of their own, emptied before each test, the program's working
' folder, and the answers to the message boxes that the program opens.
Public Module Helpers
    Public Const TestDatabase As String = "PayrollTest"
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private WithEvents Clicker As Timer
    Private Ready As Boolean

    ' Points the program at the test database (dropped once a run, so that the first Open creates
    ' it from Schema.sql as attaching would) and empties its tables.
    Public Sub FreshDatabase()
        If Not Ready Then
            IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
            Admin("postgres", "drop database if exists """ & TestDatabase & """ with (force)")
            DatabaseNameVar = TestDatabase & ".mdf"
            Conn = Activator.CreateInstance(Conn.GetType(), "Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")
            Conn.Open()
            Conn.Close()
            Clicker = New Timer With {.Interval = 50}
            Clicker.Start()
            Ready = True
        End If
        Admin(TestDatabase, "truncate Customer, EmpMain, SalSchemeTab, AttnSal, DetailAttTab")
        Messages.Clear()
        Answers.Clear()
    End Sub

    Public Sub Admin(ByVal database As String, ByVal sql As String)
        Using c As New NpgsqlConnection(Connection(database))
            c.Open()
            Call New NpgsqlCommand(sql, c).ExecuteNonQuery()
        End Using
    End Sub

    ' The rows a query gives, each as its columns' values.
    Public Function Rows(ByVal sql As String) As List(Of Object())
        Dim result As New List(Of Object())
        Using c As New NpgsqlConnection(Connection(TestDatabase))
            c.Open()
            Using r As NpgsqlDataReader = New NpgsqlCommand(sql, c).ExecuteReader()
                While r.Read()
                    Dim values(r.FieldCount - 1) As Object
                    r.GetValues(values)
                    result.Add(values)
                End While
            End Using
        End Using
        Return result
    End Function

    Private Function Connection(ByVal database As String) As String
        Return "Host=" & If(Environment.GetEnvironmentVariable("PGHOST"), "/var/run/postgresql") & ";Port=" & If(Environment.GetEnvironmentVariable("PGPORT"), "5432") & ";Username=" & Environment.UserName & ";Database=" & database & ";Pooling=false"
    End Function

    ' Leaves a box, as when the user tabs out of it.
    Public Sub Leave(ByVal box As Control)
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ' The page that the last Print wrote.
    Public Function Page() As String
        Return IO.File.ReadAllText("htmlfile.htm")
    End Function

    ' The rows of a workbook that the program saved in its folder, each by column letter.
    Public Function Sheet(ByVal name As String) As List(Of IDictionary(Of String, Object))
        Return MiniExcelLibs.MiniExcel.Query(AppDomain.CurrentDomain.BaseDirectory & name, useHeaderRow:=False).Cast(Of IDictionary(Of String, Object)).ToList()
    End Function

    ' Exports twice, as a user who exports again: the second workbook replaces the first.
    Public Sub ExportTwice(ByVal button As Button)
        button.PerformClick()
        button.PerformClick()
    End Sub

    ' The pages that one print job of a print document gives, run through a print preview.
    Public Function PrintedPages(ByVal doc As Drawing.Printing.PrintDocument) As Integer
        Dim preview As New Drawing.Printing.PreviewPrintController
        doc.PrintController = preview
        doc.Print()
        Return preview.GetPreviewPageInfo().Length
    End Function

    ' The next message boxes are answered with these buttons, in turn; any other gets OK or Yes.
    Public Sub Answer(ByVal ParamArray buttons() As String)
        For Each b As String In buttons
            Answers.Enqueue(b)
        Next
    End Sub

    Private Sub Clicker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clicker.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            Dim wanted As String = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
            For Each c As Control In f.Controls
                If TypeOf c Is Button AndAlso (c.Text = wanted OrElse (wanted Is Nothing AndAlso (c.Text = "OK" OrElse c.Text = "Yes"))) Then
                    CType(c, Button).PerformClick()
                    Return
                End If
            Next
        Next
    End Sub
End Module
