Imports System.Diagnostics
Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The SQL Server stand-in on a new temporary database file, for one test.
Public Class StandIn
    Implements IDisposable

    Private ReadOnly File As String = Path.GetTempFileName()
    Private ReadOnly Server As Process

    Public Sub New()
        IO.File.Delete(File)
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.Stand-in.exe")
        Server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & File & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Server.StandardOutput.ReadLine() Is Nothing Then Throw New InvalidOperationException("The SQL Server stand-in did not start.")
    End Sub

    ' Runs parameterized SQL (@p0, @p1, ...) and returns the rows of its result.
    Public Function Execute(ByVal sql As String, ByVal ParamArray values As Object()) As List(Of Object())
        Using connection As New SqlConnection("data source=CSMW;initial catalog=CSMetal_WELLGROW;user id=test;password=test")
            Dim command = connection.CreateCommand()
            command.CommandText = sql
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            Dim rows As New List(Of Object())
            Using reader = command.ExecuteReader()
                Do While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                Loop
            End Using
            Return rows
        End Using
    End Function

    ' Adds a user to each of the tables (server.catalog.dbo.CS_USER) with a LEVEL.
    Public Sub AddUser(ByVal id As String, ByVal level As String, ByVal ParamArray tables As String())
        For Each table In tables
            Execute("INSERT INTO " & table & " ([ID], [PASSWORD], [NAME], DEPARTMENT_ID, [LEVEL]) VALUES (@p0, 'pw', @p1, 'D1', @p2)", id, "Name of " & id, level)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        Server.Kill()
        Server.WaitForExit()
        IO.File.Delete(File)
    End Sub
End Class

' Runs CS User Manager by its own entry point as a user would: picks the server in SelectServerForm, answers each
' message box (its text is kept in Messages), then does the test's steps on the main window and closes it.
Public Class UserSession
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Server As String
    Private ReadOnly Steps As Action(Of Form)
    Private Started As Boolean
    Private Failure As Exception
    Private ReadOnly Clock As Stopwatch = Stopwatch.StartNew()

    Public Sub New(ByVal server As String, ByVal steps As Action(Of Form))
        Me.Server = server
        Me.Steps = steps
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        GetType(CS_User_Manager.Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        timer.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("The session failed: " & Failure.Message, Failure)
        If Not Started Then Throw New Exception("The main window did not show.")
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim forms = Application.OpenForms.Cast(Of Form)().ToList()
        For Each form In forms
            If TypeOf form Is CS_User_Manager.SelectServerForm Then
                form.Controls.OfType(Of Button)().First(Function(c) c.Text = Server).PerformClick()
                Return
            ElseIf form.GetType().Name = "MessageBoxForm" Then
                Messages.Add(form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
                form.Close()
                Return
            End If
        Next
        Dim main = forms.OfType(Of CS_User_Manager.Form1)().FirstOrDefault()
        If Clock.Elapsed.TotalSeconds > 60 Then
            Failure = If(Failure, New TimeoutException("The session took over a minute."))
            Application.ExitThread()
        ElseIf Not Started AndAlso main IsNot Nothing AndAlso main.Visible AndAlso forms.Count = 1 Then
            Started = True
            main.BeginInvoke(New Action(Sub() RunSteps(main)))
        End If
    End Sub

    ' Not in Tick: Mono's timer does not tick again while its handler runs, and the steps' message boxes need it.
    Private Sub RunSteps(ByVal main As Form)
        Try
            Steps(main)
        Catch ex As Exception
            Failure = ex
        End Try
        main.Close()
    End Sub

    ' The control of the main window with that name: a control of Form1's, or a grid view's DataGridView.
    Public Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True).Single()
    End Function

    ' Clicks a cell of a view: the current cell moves there, and leaving a row commits it.
    Public Shared Function Click(ByVal form As Form, ByVal view As String, ByVal row As Integer, ByVal column As String) As DataGridView
        Dim grid = CType(Find(form, view), DataGridView)
        grid.Focus()
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Return grid
    End Function

    ' Types a value into a cell of a view, as the user does.
    Public Shared Sub Edit(ByVal form As Form, ByVal view As String, ByVal row As Integer, ByVal column As String, ByVal value As String)
        Dim grid = Click(form, view, row, column)
        grid.BeginEdit(True)
        grid.EditingControl.Text = value
        grid.EndEdit()
    End Sub

    ' Appends a user with the navigator and types its ID, PASSWORD "pw" and DEPARTMENT_ID "D7".
    Public Shared Sub Append(ByVal form As Form, ByVal id As String)
        Navigator(form).AddNewItem.PerformClick()
        Dim row = CType(Find(form, "GridView1"), DataGridView).RowCount - 1
        Edit(form, "GridView1", row, "colID", id)
        Edit(form, "GridView1", row, "colPASSWORD", "pw")
        Edit(form, "GridView1", row, "colDEPARTMENT_ID", "D7")
    End Sub

    ' Clicks a check box cell of a view.
    Public Shared Sub Check(ByVal form As Form, ByVal view As String, ByVal row As Integer, ByVal column As String)
        Dim grid = Click(form, view, row, column)
        grid.BeginEdit(False)
        Dim cell = CType(grid.CurrentCell, IDataGridViewEditingCell)
        cell.EditingCellFormattedValue = True
        cell.EditingCellValueChanged = True
        grid.EndEdit()
    End Sub

    ' Moves the focus from the grid to Save, which commits the row being edited.
    Public Shared Sub Leave(ByVal form As Form)
        Find(form, "BtnSave").Focus()
    End Sub

    Public Shared Sub Save(ByVal form As Form)
        Leave(form)
        CType(Find(form, "BtnSave"), Button).PerformClick()
    End Sub

    Public Shared Function Navigator(ByVal form As Form) As BindingNavigator
        Return CType(Find(form, "GridControl1"), DevExpress.XtraGrid.GridControl).EmbeddedNavigator
    End Function

    Public Shared Function Cells(ByVal form As Form, ByVal view As String, ByVal column As String) As List(Of String)
        Dim grid = CType(Find(form, view), DataGridView)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(column).Value.ToString()).ToList()
    End Function
End Class
