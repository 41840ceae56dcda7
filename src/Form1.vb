Imports System.Data.SqlClient
Imports DevExpress.XtraGrid

''' <summary>
''' Edits user accounts and their per-database permission rows in a master/detail grid, then writes
''' the changes back to the group of SQL Server databases picked by Server. On load, the master
''' table is read from CS_USER in the connected database. The detail table is a UNION ALL over
''' CS_USER in each related database, and each row is tagged with the database prefix it came from.
''' Grid events add default detail rows for new users and check required fields. The save button
''' turns row states into INSERT, UPDATE and DELETE batches run in one transaction, and OLD_ID
''' copies of ID let a renamed user be matched by its saved ID until commit.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Read only after the server dialog closes in Form1_Load and again in BtnSave_Click and
    ''' GridView1_RowUpdated; a value matching none of their branches yields no connection string,
    ''' no detail rows and no deletes.
    ''' </summary>
    Public Server As String = ""
    ''' <summary>
    ''' One connection shared by loading and saving; BtnSave_Click opens it for the transaction and
    ''' closes it in Finally.
    ''' </summary>
    Private sqlconn As New SqlConnection
    ''' <summary>
    ''' Spliced into every connection string built in Form1_Load, together with CFPasswd.
    ''' </summary>
    Private CFUser As String = "<user>"
    Private CFPasswd As String = "<password>"

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SelectServerForm1 As New SelectServerForm
        ' Shown modally, so Server is read only after the dialog has closed.
        SelectServerForm1.ShowDialog()

        LblServer.Text = Server

        ' For DataTable1 (CS_USER)
        Dim SQL1 As String = " SELECT [ID], [ID] OLD_ID, [PASSWORD], [NAME], DOMAIN_USER, POSITION, DEPARTMENT_ID FROM CS_USER ORDER BY [ID] "

        ' For DataTable2 (Permission)
        Dim SQL2 As String = ""


        ' Each branch sets both the connection string and SQL2; if Server matches none, the string
        ' stays empty and the first Fill below fails into the Catch.
        If Server = "Wellgrow" Then
            ' The connection targets one database; SQL2 reaches the others through four-part names
            ' over this same connection.
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=CSMW;persist security info=False;initial catalog=CSMetal_WELLGROW"
            ' BRANCH labels each detail row, and DB holds exactly the server.database prefix that
            ' BtnSave_Click puts before ".dbo.CS_USER" for INSERT and UPDATE targets.
            SQL2 = " SELECT 'CSMW' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMW.CSMetal_WELLGROW' DB " & vbCrLf _
                & " FROM CSMW.CSMetal_WELLGROW.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'CSMB' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMB.CSMetal_BLANKING' DB " & vbCrLf _
                & " FROM CSMB.CSMetal_BLANKING.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'CSMI' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMI.CSMetal_BOI' DB " & vbCrLf _
                & " FROM CSMI.CSMetal_BOI.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'CSMA' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMA.CSMetal_AME' DB " & vbCrLf _
                & " FROM CSMA.CSMetal_AME.dbo.CS_USER "
        ElseIf Server = "Nava" Then
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=CSMN;persist security info=False;initial catalog=CSMetal_NAVA"
            SQL2 = " SELECT 'CSMN' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMN.CSMetal_NAVA' DB " & vbCrLf _
                & " FROM CSMN.CSMetal_NAVA.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'CSMN-NS' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMN.CSMetal_NS' DB " & vbCrLf _
                & " FROM CSMN.CSMetal_NS.dbo.CS_USER "
        ElseIf Server = "Sriracha" Then
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=CSMS;persist security info=False;initial catalog=CSMetal_SRI"
            SQL2 = " SELECT 'CSMS' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'CSMS.CSMetal_SRI' DB " & vbCrLf _
                & " FROM CSMS.CSMetal_SRI.dbo.CS_USER "

        ElseIf Server = "Summer WELLGROW" Then
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=SUMMER;persist security info=False;initial catalog=CSMetal_WELLGROW"
            SQL2 = " SELECT 'SUMMER-CSMW' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_WELLGROW' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_WELLGROW.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'SUMMER-CSMB' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_BLANKING' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_BLANKING.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'SUMMER-CSMI' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_BOI' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_BOI.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'SUMMER-CSMA' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_AME' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_AME.dbo.CS_USER "
        ElseIf Server = "Summer Nava" Then
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=SUMMER;persist security info=False;initial catalog=CSMetal_NAVA"
            SQL2 = " SELECT 'SUMMER-CSMN' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_NAVA' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_NAVA.dbo.CS_USER " & vbCrLf _
                & " UNION ALL " & vbCrLf _
                & " SELECT 'SUMMER-CSMN-NS' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_NS' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_NS.dbo.CS_USER "
        ElseIf Server = "Summer Sriracha" Then
            sqlconn.ConnectionString = "workstation id=appws01.example;packet size=4096;user id=" + CFUser + ";password=" + CFPasswd + ";data source=SUMMER;persist security info=False;initial catalog=CSMetal_SRI"
            SQL2 = " SELECT 'SUMMER-CSMS' BRANCH, [ID], ID OLD_ID, DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS, 'SUMMER.CSMetal_SRI' DB " & vbCrLf _
                & " FROM SUMMER.CSMetal_SRI.dbo.CS_USER "

        End If


        Try
            Dim SQLAdapter As New SqlDataAdapter
            ' One adapter runs both queries; Fill opens and closes the still-closed connection
            ' itself.
            SQLAdapter.SelectCommand = sqlconn.CreateCommand
            SQLAdapter.SelectCommand.CommandText = SQL1
            SQLAdapter.Fill(DataTable1)

            SQLAdapter.SelectCommand.CommandText = SQL2
            ' Detail rows relate to master rows only through ID/OLD_ID values, so both tables must
            ' be loaded before the grid can show the detail.
            SQLAdapter.Fill(DataTable2)
        Catch ex As Exception
            ' If SQL1 succeeded and SQL2 failed, DataTable1 is filled while DataTable2 stays
            ' empty.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Renders a column as a SQL literal, doubling single quotes; DBNull becomes unquoted NULL.
    ''' Example: O'Neil becomes 'O''Neil', and a null GROUP_ID becomes NULL.
    ''' </summary>
    Private Function Qt(ByVal row As DataRow, ByVal ColumnName As String) As String
        If IsDBNull(row(ColumnName)) Then
            Return "NULL"
        Else
            Return "'" & row(ColumnName).ToString.Replace("'", "''") & "'"
        End If
    End Function

    ''' <summary>
    ''' Same as Qt, except that DBNull becomes the quoted literal 'N'; it is used only for DISABLE,
    ''' so new detail rows that never set it are written as 'N'.
    ''' </summary>
    Private Function Qt1(ByVal row As DataRow, ByVal ColumnName As String) As String
        If IsDBNull(row(ColumnName)) Then
            Return "'N'"
        Else
            Return "'" & row(ColumnName).ToString.Replace("'", "''") & "'"
        End If
    End Function

    ''' <summary>
    ''' Builds three script strings from row states and runs them in order inserts, updates, deletes
    ''' on one transaction; row states are accepted only after commit.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' Save data to DB (Insert/Update/Delete on both Master and Detail tables)

        ' for condition = "Insert"
        Dim SQL1 As String = ""
        ' for condition = "Update"
        Dim SQL2 As String = ""
        ' for condition = "Delete"
        Dim SQL3 As String = ""

        ' The master row's state picks the branch; for Added and Modified masters, every matching
        ' detail row is written whatever its own state.
        For Each row1 As DataRow In DataTable1.Rows

            If row1.RowState = DataRowState.Added Then
                ' Insert
                For Each row2 As DataRow In DataTable2.Select("ID = '" & row1("ID").ToString.Replace("'", "''") & "'")
                    ' One INSERT per detail row, into the database named by that row's DB. User
                    ' columns come from row1 and permission columns from row2, so a new user with
                    ' four detail rows gets four INSERTs into four databases.
                    SQL1 = SQL1 & " INSERT INTO " & row2("DB").ToString & ".dbo.CS_USER ([ID], [PASSWORD], [NAME], DOMAIN_USER, POSITION, DEPARTMENT_ID " & vbCrLf _
                        & " " & vbTab & ", DISABLE, [LEVEL], GL_LEVEL, GROUP_ID, DEP, MANAGER_FLAG, ACCOUNT_FLAG, PROCESS01_FLAG, PART_CODE_FLAG, EDIT_ASSET_STATUS) " & vbCrLf _
                        & " VALUES (" _
                        & Qt(row1, "ID") & ", " & Qt(row1, "PASSWORD") & ", " & Qt(row1, "NAME") & ", " & Qt(row1, "DOMAIN_USER") & ", " & Qt(row1, "POSITION") & ", " & Qt(row1, "DEPARTMENT_ID") & " " & vbCrLf _
                        & " " & vbTab & ", " & Qt1(row2, "DISABLE") & ", " & Qt(row2, "LEVEL") & ", " & Qt(row2, "GL_LEVEL") & ", " & Qt(row2, "GROUP_ID") & ", " & Qt(row2, "DEP") & " " & vbCrLf _
                        & " " & vbTab & ", " & Qt(row2, "MANAGER_FLAG") & ", " & Qt(row2, "ACCOUNT_FLAG") & ", " & Qt(row2, "PROCESS01_FLAG") & ", " & Qt(row2, "PART_CODE_FLAG") & ", " & Qt(row2, "EDIT_ASSET_STATUS") & ") " _
                        & vbCrLf & vbCrLf
                Next

            ElseIf row1.RowState = DataRowState.Modified Then

                ' Update
                For Each row2 As DataRow In DataTable2.Select("OLD_ID = '" & row1("OLD_ID", DataRowVersion.Original).ToString.Replace("'", "''") & "'")
                    ' Rewrites the whole record, including the new ID, in each database that holds
                    ' one of this user's detail rows.
                    SQL2 = SQL2 & " UPDATE " & row2("DB").ToString & ".dbo.CS_USER " & vbCrLf _
                        & " SET [ID] = " & Qt(row1, "ID") & " " & vbCrLf _
                        & "   , [NAME] = " & Qt(row1, "NAME") & " " & vbCrLf _
                        & "   , [PASSWORD] = " & Qt(row1, "PASSWORD") & " " & vbCrLf _
                        & "   , DOMAIN_USER = " & Qt(row1, "DOMAIN_USER") & " " & vbCrLf _
                        & "   , POSITION = " & Qt(row1, "POSITION") & " " & vbCrLf _
                        & "   , DEPARTMENT_ID = " & Qt(row1, "DEPARTMENT_ID") & " " & vbCrLf _
                        & "   , DISABLE = " & Qt1(row2, "DISABLE") & " " & vbCrLf _
                        & "   , [LEVEL] = " & Qt(row2, "LEVEL") & " " & vbCrLf _
                        & "   , GL_LEVEL = " & Qt(row2, "GL_LEVEL") & " " & vbCrLf _
                        & "   , GROUP_ID = " & Qt(row2, "GROUP_ID") & " " & vbCrLf _
                        & "   , DEP = " & Qt(row2, "DEP") & " " & vbCrLf _
                        & "   , MANAGER_FLAG = " & Qt(row2, "MANAGER_FLAG") & " " & vbCrLf _
                        & "   , ACCOUNT_FLAG = " & Qt(row2, "ACCOUNT_FLAG") & " " & vbCrLf _
                        & "   , PROCESS01_FLAG = " & Qt(row2, "PROCESS01_FLAG") & " " & vbCrLf _
                        & "   , PART_CODE_FLAG = " & Qt(row2, "PART_CODE_FLAG") & " " & vbCrLf _
                        & "   , EDIT_ASSET_STATUS = " & Qt(row2, "EDIT_ASSET_STATUS") & " " & vbCrLf _
                        & " WHERE [ID] = '" & row1("OLD_ID", DataRowVersion.Original).ToString.Replace("'", "''") & "'" _
                        & vbCrLf & vbCrLf
                Next

            ElseIf row1.RowState = DataRowState.Unchanged Then

                ' Update (to change Permission Level)
                For Each row2 As DataRow In DataTable2.Select("OLD_ID = '" & row1("OLD_ID").ToString.Replace("'", "''") & "'")
                    ' Detail rows in any other state are skipped, so untouched databases get no
                    ' statement.
                    If row2.RowState = DataRowState.Modified Then
                        SQL2 = SQL2 & " UPDATE " & row2("DB").ToString & ".dbo.CS_USER " & vbCrLf _
                        & " SET [ID] = " & Qt(row1, "ID") & " " & vbCrLf _
                        & "   , [NAME] = " & Qt(row1, "NAME") & " " & vbCrLf _
                        & "   , [PASSWORD] = " & Qt(row1, "PASSWORD") & " " & vbCrLf _
                        & "   , DOMAIN_USER = " & Qt(row1, "DOMAIN_USER") & " " & vbCrLf _
                        & "   , POSITION = " & Qt(row1, "POSITION") & " " & vbCrLf _
                        & "   , DEPARTMENT_ID = " & Qt(row1, "DEPARTMENT_ID") & " " & vbCrLf _
                        & "   , DISABLE = " & Qt1(row2, "DISABLE") & " " & vbCrLf _
                        & "   , [LEVEL] = " & Qt(row2, "LEVEL") & " " & vbCrLf _
                        & "   , GL_LEVEL = " & Qt(row2, "GL_LEVEL") & " " & vbCrLf _
                        & "   , GROUP_ID = " & Qt(row2, "GROUP_ID") & " " & vbCrLf _
                        & "   , DEP = " & Qt(row2, "DEP") & " " & vbCrLf _
                        & "   , MANAGER_FLAG = " & Qt(row2, "MANAGER_FLAG") & " " & vbCrLf _
                        & "   , ACCOUNT_FLAG = " & Qt(row2, "ACCOUNT_FLAG") & " " & vbCrLf _
                        & "   , PROCESS01_FLAG = " & Qt(row2, "PROCESS01_FLAG") & " " & vbCrLf _
                        & "   , PART_CODE_FLAG = " & Qt(row2, "PART_CODE_FLAG") & " " & vbCrLf _
                        & "   , EDIT_ASSET_STATUS = " & Qt(row2, "EDIT_ASSET_STATUS") & " " & vbCrLf _
                        & " WHERE [ID] = '" & row1("OLD_ID", DataRowVersion.Original).ToString.Replace("'", "''") & "'" _
                        & vbCrLf & vbCrLf
                    End If
                Next

            ElseIf row1.RowState = DataRowState.Deleted Then

                ' A deleted row throws on reading its current version, so the Original ID is used.
                Dim ID As String = row1("ID", DataRowVersion.Original).ToString.Replace("'", "''")
                ' Deletes hit every database in the selected group by fixed name, not the detail
                ' rows, which may already be gone with the master.
                If Server = "Wellgrow" Then
                    SQL3 = SQL3 + " DELETE CSMW.CSMetal_WELLGROW.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE CSMB.CSMetal_BLANKING.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE CSMI.CSMetal_BOI.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE CSMA.CSMetal_AME.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                       + vbCrLf & vbCrLf
                ElseIf Server = "Nava" Then
                    SQL3 = SQL3 + " DELETE CSMN.CSMetal_NAVA.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                         + " DELETE CSMN.CSMetal_NS.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                         + vbCrLf & vbCrLf
                ElseIf Server = "Sriracha" Then
                    SQL3 = SQL3 + " DELETE CSMS.CSMetal_SRI.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                        + vbCrLf & vbCrLf
                ElseIf Server = "Summer WELLGROW" Then
                    SQL3 = SQL3 + " DELETE SUMMER.CSMetal_WELLGROW.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE SUMMER.CSMetal_BLANKING.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE SUMMER.CSMetal_BOI.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                       + " DELETE SUMMER.CSMetal_AME.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                       + vbCrLf & vbCrLf
                ElseIf Server = "Summer Nava" Then
                    SQL3 = SQL3 + " DELETE SUMMER.CSMetal_NAVA.dbo.CS_USER WHERE [ID] = '" + ID + "' " + vbCrLf _
                         + " DELETE SUMMER.CSMetal_NS.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                         + vbCrLf & vbCrLf
                ElseIf Server = "Summer Sriracha" Then
                    SQL3 = SQL3 + " DELETE SUMMER.CSMetal_SRI.dbo.CS_USER WHERE [ID] = '" + ID + "' " _
                        + vbCrLf & vbCrLf
                End If

            End If
        Next

        ' Each command runs only if its script is non-empty.
        Dim sqlcmd1 As SqlCommand
        Dim sqlcmd2 As SqlCommand
        Dim sqlcmd3 As SqlCommand
        Dim sqltran As SqlTransaction

        Try
            sqlconn.Open()
            ' All three batches share this transaction, so a failure in any of them before Commit
            ' leaves no batch committed.
            sqltran = sqlconn.BeginTransaction()

            sqlcmd1 = sqlconn.CreateCommand()
            sqlcmd1.Transaction = sqltran
            sqlcmd1.CommandText = SQL1

            sqlcmd2 = sqlconn.CreateCommand()
            sqlcmd2.Transaction = sqltran
            sqlcmd2.CommandText = SQL2

            sqlcmd3 = sqlconn.CreateCommand()
            sqlcmd3.Transaction = sqltran
            sqlcmd3.CommandText = SQL3

            ' An empty CommandText would make ExecuteNonQuery throw, so empty batches are skipped.
            If sqlcmd1.CommandText <> "" Then
                sqlcmd1.ExecuteNonQuery()
            End If
            If sqlcmd2.CommandText <> "" Then
                sqlcmd2.ExecuteNonQuery()
            End If
            If sqlcmd3.CommandText <> "" Then
                sqlcmd3.ExecuteNonQuery()
            End If
            sqltran.Commit()

            ' The saved rows are found by their new IDs from now on
            For Each row2 As DataRow In DataTable2.Select()
                ' Done before AcceptChanges so the refreshed OLD_ID becomes the Original version;
                ' the unfiltered Select skips deleted rows, whose values cannot be assigned.
                row2("OLD_ID") = row2("ID")
            Next
            For Each row1 As DataRow In DataTable1.Select()
                ' After this, the next save's WHERE clauses use the IDs just written, e.g. renamed
                ' user B is matched as B.
                row1("OLD_ID") = row1("ID")
            Next

            ' Returns edited rows to Unchanged and removes deleted ones, so the next save does not
            ' replay these statements.
            DataTable1.AcceptChanges()
            DataTable2.AcceptChanges()

            ' Reached only after Commit and the local state refresh.
            MsgBox("บันทึกข้อมูลเรียบร้อยแล้ว")

        Catch ex As Exception
            ' Row states were not accepted, so pressing save again rebuilds the same batches from
            ' the same edits.
            MsgBox(ex.Message)
        Finally
            sqlconn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the grid's embedded navigator only while a master view has focus, and hides it in
    ''' detail views.
    ''' </summary>
    Private Sub GridControl1_FocusedViewChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.ViewFocusEventArgs) Handles GridControl1.FocusedViewChanged
        If Not e.View Is Nothing Then
            GridControl1.UseEmbeddedNavigator = Not e.View.IsDetailView
        End If
    End Sub

    ''' <summary>
    ''' Gives a master row a default detail row for each database of the selected group, so that the
    ''' INSERT loop in BtnSave_Click has targets.
    ''' </summary>
    Private Sub GridView1_RowUpdated(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles GridView1.RowUpdated
        ' Master record added (Run at "Unchanged") and Save(with must have ID)
        If (GridView1.IsMasterRowEmpty(e.RowHandle) = True) Or (e.RowHandle = -999998) Then
            Dim DataRowViewS As DataRowView = e.Row
            ' Taken when the row is posted; a later ID edit before saving would leave these detail
            ' rows with the old ID, and the INSERT lookup by ID would miss them.
            Dim ID As String = DataRowViewS.Row("ID").ToString
            If Server = "Wellgrow" Then
                ' Only BRANCH, ID, LEVEL and DB are set; the other permission columns stay DBNull
                ' and are saved as NULL by Qt, while DISABLE is saved as 'N' by Qt1.
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "CSMW"
                DRN1("ID") = ID
                ' LEVEL is filled so the new rows pass GridView2_ValidateRow.
                DRN1("LEVEL") = "5"
                DRN1("DB") = "CSMW.CSMetal_WELLGROW"

                Dim DRN2 As DataRow = DataTable2.NewRow
                DRN2("BRANCH") = "CSMB"
                DRN2("ID") = ID
                DRN2("LEVEL") = "5"
                DRN2("DB") = "CSMB.CSMetal_BLANKING"

                Dim DRN3 As DataRow = DataTable2.NewRow
                DRN3("BRANCH") = "CSMI"
                DRN3("ID") = ID
                DRN3("LEVEL") = "5"
                DRN3("DB") = "CSMI.CSMetal_BOI"

                Dim DRN4 As DataRow = DataTable2.NewRow
                DRN4("BRANCH") = "CSMA"
                DRN4("ID") = ID
                DRN4("LEVEL") = "5"
                DRN4("DB") = "CSMA.CSMetal_AME"

                ' Added after all four are built; each becomes an Added row whose DB value names
                ' its target database.
                DataTable2.Rows.Add(DRN1)
                DataTable2.Rows.Add(DRN2)
                DataTable2.Rows.Add(DRN3)
                DataTable2.Rows.Add(DRN4)
            ElseIf Server = "Nava" Then
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "CSMN"
                DRN1("ID") = ID
                DRN1("LEVEL") = "5"
                DRN1("DB") = "CSMN.CSMetal_NAVA"

                Dim DRN2 As DataRow = DataTable2.NewRow
                DRN2("BRANCH") = "CSMN-NS"
                DRN2("ID") = ID
                DRN2("LEVEL") = "5"
                DRN2("DB") = "CSMN.CSMetal_NS"

                DataTable2.Rows.Add(DRN1)
                DataTable2.Rows.Add(DRN2)
            ElseIf Server = "Sriracha" Then
                ' This group has a single database, so one detail row is added.
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "CSMS"
                DRN1("ID") = ID
                DRN1("LEVEL") = "5"
                DRN1("DB") = "CSMS.CSMetal_SRI"

                DataTable2.Rows.Add(DRN1)

            ElseIf Server = "Summer WELLGROW" Then
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "SUMMER-CSMW"
                DRN1("ID") = ID
                DRN1("LEVEL") = "5"
                DRN1("DB") = "SUMMER.CSMetal_WELLGROW"

                Dim DRN2 As DataRow = DataTable2.NewRow
                DRN2("BRANCH") = "SUMMER-CSMB"
                DRN2("ID") = ID
                DRN2("LEVEL") = "5"
                DRN2("DB") = "SUMMER.CSMetal_BLANKING"

                Dim DRN3 As DataRow = DataTable2.NewRow
                DRN3("BRANCH") = "SUMMER-CSMI"
                DRN3("ID") = ID
                DRN3("LEVEL") = "5"
                DRN3("DB") = "SUMMER.CSMetal_BOI"

                Dim DRN4 As DataRow = DataTable2.NewRow
                DRN4("BRANCH") = "SUMMER-CSMA"
                DRN4("ID") = ID
                DRN4("LEVEL") = "5"
                DRN4("DB") = "SUMMER.CSMetal_AME"

                DataTable2.Rows.Add(DRN1)
                DataTable2.Rows.Add(DRN2)
                DataTable2.Rows.Add(DRN3)
                DataTable2.Rows.Add(DRN4)

            ElseIf Server = "Summer Nava" Then
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "SUMMER-CSMN"
                DRN1("ID") = ID
                DRN1("LEVEL") = "5"
                DRN1("DB") = "SUMMER.CSMetal_NAVA"

                Dim DRN2 As DataRow = DataTable2.NewRow
                DRN2("BRANCH") = "SUMMER-CSMN-NS"
                DRN2("ID") = ID
                DRN2("LEVEL") = "5"
                DRN2("DB") = "SUMMER.CSMetal_NS"

                DataTable2.Rows.Add(DRN1)
                DataTable2.Rows.Add(DRN2)
            ElseIf Server = "Summer Sriracha" Then
                Dim DRN1 As DataRow = DataTable2.NewRow
                DRN1("BRANCH") = "SUMMER-CSMS"
                DRN1("ID") = ID
                DRN1("LEVEL") = "5"
                DRN1("DB") = "SUMMER.CSMetal_SRI"

                DataTable2.Rows.Add(DRN1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Blocks posting a master row without PASSWORD or DEPARTMENT_ID; only DBNull is rejected, so
    ''' an empty string passes.
    ''' </summary>
    Private Sub GridView1_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles GridView1.ValidateRow
        Dim DataRowViewS As DataRowView = e.Row

        ' PASSWORD is checked first, so a row missing both values reports only the PASSWORD error.
        If IsDBNull(DataRowViewS.Row("PASSWORD")) Then
            e.ErrorText = "[PASSWORD] cannot be blank."
            e.Valid = False
        ElseIf IsDBNull(DataRowViewS.Row("DEPARTMENT_ID")) Then
            e.ErrorText = "[DEPARTMENT_ID] cannot be blank."
            e.Valid = False
        Else
            e.Valid = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks posting a detail row whose LEVEL is DBNull; rows made in GridView1_RowUpdated always
    ''' carry LEVEL "5".
    ''' </summary>
    Private Sub GridView2_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles GridView2.ValidateRow
        Dim DataRowViewS As DataRowView = e.Row

        If IsDBNull(DataRowViewS.Row("LEVEL")) Then
            e.ErrorText = "[LEVEL] cannot be blank."
            e.Valid = False
        Else
            e.Valid = True
        End If
    End Sub
End Class
