''' <summary>
''' Each test creates a fresh StandIn database, seeds CS_USER rows into the four-part table names it
''' needs, and starts the application through UserSession with the server button to pick and the
''' steps to run on the main window. When the session ends, the test checks the message box texts
''' UserSession collected and the rows read back with StandIn.Execute. The assembly disables test
''' parallelization, so only one session and one StandIn run at a time.
''' </summary>
Public Class UserManagerTests
    ''' <summary>
    ''' The tests expect this text in one message box for each Save that succeeds, so two saves must
    ''' produce it twice.
    ''' </summary>
    Private Const Saved As String = "บันทึกข้อมูลเรียบร้อยแล้ว"
    ''' <summary>
    ''' AddUser seeds these tables in this order, and EditedPermissionIsUpdatedInItsBranchOnly
    ''' matches its expected strings to them by position, so reordering this array changes which
    ''' table must read "3 Y *".
    ''' </summary>
    Private Shared ReadOnly Wellgrow As String() = {"CSMW.CSMetal_WELLGROW.dbo.CS_USER", "CSMB.CSMetal_BLANKING.dbo.CS_USER", "CSMI.CSMetal_BOI.dbo.CS_USER", "CSMA.CSMetal_AME.dbo.CS_USER"}

    ''' <summary>
    ''' Joins each row's fields with spaces and the rows with "; " in ID order; a single row (u9,
    ''' Renamed again, 1) gives "u9 Renamed again 1".
    ''' </summary>
    Private Shared Function Rows(ByVal server As StandIn, ByVal table As String) As String
        Return String.Join("; ", server.Execute("SELECT [ID], [NAME], [LEVEL] FROM " & table & " ORDER BY [ID]").Select(Function(row) String.Join(" ", row)))
    End Function

    <Fact>
    Public Sub StartShowsThePickedServer()
        ' Using disposes the StandIn even when an assertion fails, so the server process is killed
        ' and its database file deleted.
        Using server As New StandIn
            Dim shown = ""
            ' The steps only read the label; if the main window never showed, the UserSession
            ' constructor throws before the assertions run.
            Dim session As New UserSession("Nava", Sub(form) shown = UserSession.Find(form, "LblServer").Text)
            Assert.Equal("Nava", shown)
            Assert.Empty(session.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub LoadShowsUsersWithAPermissionRowPerBranch()
        Using server As New StandIn
            server.AddUser("u1", "1", "SUMMER.CSMetal_NAVA.dbo.CS_USER", "SUMMER.CSMetal_NS.dbo.CS_USER")
            server.AddUser("u2", "2", "SUMMER.CSMetal_NAVA.dbo.CS_USER", "SUMMER.CSMetal_NS.dbo.CS_USER")
            ' u3 exists only in the CSMN tables, so it must not appear after picking "Summer
            ' Nava", which shows only u1 and u2.
            server.AddUser("u3", "3", "CSMN.CSMetal_NAVA.dbo.CS_USER", "CSMN.CSMetal_NS.dbo.CS_USER")
            Dim users As List(Of String) = Nothing, branches As List(Of String) = Nothing
            Dim session As New UserSession("Summer Nava", Sub(form)
                                                              users = UserSession.Cells(form, "GridView1", "colID")
                                                              ' GridView2 is expected to hold one row per branch
                                                              ' for the current user.
                                                              branches = UserSession.Cells(form, "GridView2", "colBRANCH")
                                                          End Sub)
            Assert.Empty(session.Messages)
            Assert.Equal({"u1", "u2"}, users)
            Assert.Equal({"SUMMER-CSMN", "SUMMER-CSMN-NS"}, branches)
        End Using
    End Sub

    <Fact>
    Public Sub AddedUserGetsLevel5InEveryBranchAndIsInsertedThere()
        Using server As New StandIn
            server.AddUser("u1", "1", "SUMMER.CSMetal_NAVA.dbo.CS_USER")
            Dim levels As List(Of String) = Nothing
            Dim session As New UserSession("Summer Nava", Sub(form)
                                                              UserSession.Append(form, "new1")
                                                              ' Clicking row 0 and then row 1 leaves the appended
                                                              ' row, which commits it, and moves back onto it so
                                                              ' GridView2 shows its permission rows.
                                                              UserSession.Click(form, "GridView1", 0, "colID")
                                                              UserSession.Click(form, "GridView1", 1, "colID")
                                                              ' The levels are read before any save, so the
                                                              ' expected "5" in both rows is the default that the
                                                              ' append gives each branch.
                                                              levels = UserSession.Cells(form, "GridView2", "colLEVEL")
                                                              UserSession.Save(form)
                                                              ' The second save changes only the second branch's
                                                              ' level, so the first table should keep 5 and the
                                                              ' second should get 3.
                                                              UserSession.Edit(form, "GridView2", 1, "colLEVEL", "3")
                                                              UserSession.Save(form)
                                                          End Sub)
            Assert.Equal({Saved, Saved}, session.Messages)
            Assert.Equal({"5", "5"}, levels)
            ' Single throws unless each table has exactly one new1 row, which also catches a
            ' duplicate insert on the second save.
            Assert.Equal({"new1 pw D7 5", "new1 pw D7 3"}, {"SUMMER.CSMetal_NAVA.dbo.CS_USER", "SUMMER.CSMetal_NS.dbo.CS_USER"}.Select(Function(table) String.Join(" ", server.Execute("SELECT [ID], [PASSWORD], DEPARTMENT_ID, [LEVEL] FROM " & table & " WHERE [ID] = @p0", "new1").Single())))
        End Using
    End Sub

    <Fact>
    Public Sub EditedUserIsUpdatedInEveryBranchUnderItsOldId()
        Using server As New StandIn
            server.AddUser("u1", "1", "CSMN.CSMetal_NAVA.dbo.CS_USER", "CSMN.CSMetal_NS.dbo.CS_USER")
            Dim session As New UserSession("Nava", Sub(form)
                                                       UserSession.Edit(form, "GridView1", 0, "colID", "u9")
                                                       UserSession.Edit(form, "GridView1", 0, "colNAME", "Renamed")
                                                       ' The first save must find the rows by u1, the ID
                                                       ' they were loaded with, and the second save must
                                                       ' find them by u9.
                                                       UserSession.Save(form)
                                                       UserSession.Edit(form, "GridView1", 0, "colNAME", "Renamed again")
                                                       UserSession.Save(form)
                                                   End Sub)
            Assert.Equal({Saved, Saved}, session.Messages)
            ' The table is expected to hold only the renamed row, u9, with its level 1 unchanged.
            Assert.Equal("u9 Renamed again 1", Rows(server, "CSMN.CSMetal_NAVA.dbo.CS_USER"))
            Assert.Equal("u9 Renamed again 1", Rows(server, "CSMN.CSMetal_NS.dbo.CS_USER"))
        End Using
    End Sub

    <Fact>
    Public Sub EditedPermissionIsUpdatedInItsBranchOnly()
        Using server As New StandIn
            server.AddUser("u1", "1", Wellgrow)
            Dim session As New UserSession("Wellgrow", Sub(form)
                                                           UserSession.Edit(form, "GridView2", 1, "colLEVEL", "3")
                                                           ' Only the second permission row changes. In the
                                                           ' expected results a checked DISABLE is stored as
                                                           ' "Y" and MANAGER_FLAG as "*", and untouched rows
                                                           ' read "1  " because their empty fields join as
                                                           ' blanks.
                                                           UserSession.Check(form, "GridView2", 1, "colDISABLE")
                                                           UserSession.Check(form, "GridView2", 1, "colMANAGER_FLAG")
                                                           UserSession.Save(form)
                                                       End Sub)
            Assert.Equal({Saved}, session.Messages)
            Assert.Equal({"1  ", "3 Y *", "1  ", "1  "}, Wellgrow.Select(Function(table) String.Join(" ", server.Execute("SELECT [LEVEL], DISABLE, MANAGER_FLAG FROM " & table).Single())))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedUserIsDeletedFromEveryBranch()
        Using server As New StandIn
            ' u1 is also in the CSMS table, which "Summer Sriracha" does not show, so that copy
            ' must survive the delete.
            server.AddUser("u1", "1", "SUMMER.CSMetal_SRI.dbo.CS_USER", "CSMS.CSMetal_SRI.dbo.CS_USER")
            server.AddUser("u2", "1", "SUMMER.CSMetal_SRI.dbo.CS_USER")
            Dim session As New UserSession("Summer Sriracha", Sub(form)
                                                                  UserSession.Click(form, "GridView1", 0, "colID")
                                                                  UserSession.Navigator(form).DeleteItem.PerformClick()
                                                                  UserSession.Save(form)
                                                              End Sub)
            Assert.Equal({Saved}, session.Messages)
            Assert.Equal("u2 Name of u2 1", Rows(server, "SUMMER.CSMetal_SRI.dbo.CS_USER"))
            Assert.Equal("u1 Name of u1 1", Rows(server, "CSMS.CSMetal_SRI.dbo.CS_USER"))
        End Using
    End Sub

    <Fact>
    Public Sub SavingATakenIdShowsTheServersError()
        Using server As New StandIn
            Dim session As New UserSession("Sriracha", Sub(form)
                                                           ' u5 is inserted after the grid has loaded, so the
                                                           ' grid does not know of it and the insert runs into
                                                           ' the table's unique constraint.
                                                           server.AddUser("u5", "1", "CSMS.CSMetal_SRI.dbo.CS_USER")
                                                           UserSession.Append(form, "u5")
                                                           UserSession.Save(form)
                                                       End Sub)
            Assert.Contains("UNIQUE constraint failed", session.Messages.Single())
            ' The failed save must leave only the earlier u5 row.
            Assert.Equal("u5 Name of u5 1", Rows(server, "CSMS.CSMetal_SRI.dbo.CS_USER"))
        End Using
    End Sub

    <Fact>
    Public Sub RowsWithoutPasswordDepartmentOrLevelAreRefused()
        Using server As New StandIn
            Dim session As New UserSession("Sriracha", Sub(form)
                                                           ' In the empty database the appended row is row 0,
                                                           ' and each Leave commits it, so the check runs on
                                                           ' every field change.
                                                           UserSession.Navigator(form).AddNewItem.PerformClick()
                                                           UserSession.Edit(form, "GridView1", 0, "colID", "v1")
                                                           UserSession.Leave(form)
                                                           UserSession.Edit(form, "GridView1", 0, "colPASSWORD", "pw")
                                                           UserSession.Leave(form)
                                                           UserSession.Edit(form, "GridView1", 0, "colDEPARTMENT_ID", "D7")
                                                           ' Each commit made while a required field is still
                                                           ' empty adds one refusal message. With LEVEL set to
                                                           ' "5", the last commit adds none, so exactly three
                                                           ' messages are expected.
                                                           UserSession.Leave(form)
                                                           UserSession.Edit(form, "GridView2", 0, "colLEVEL", "")
                                                           UserSession.Leave(form)
                                                           UserSession.Edit(form, "GridView2", 0, "colLEVEL", "5")
                                                           UserSession.Leave(form)
                                                       End Sub)
            Assert.Equal({"[PASSWORD] cannot be blank.", "[DEPARTMENT_ID] cannot be blank.", "[LEVEL] cannot be blank."}, session.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub NavigatorShowsOnlyInTheUserView()
        Using server As New StandIn
            Dim shown As New List(Of Boolean)
            Dim session As New UserSession("Nava", Sub(form)
                                                       ' The navigator's visibility is sampled three times:
                                                       ' first, after focusing GridView2, and after
                                                       ' focusing GridView1 again.
                                                       shown.Add(UserSession.Navigator(form).Visible)
                                                       UserSession.Find(form, "GridView2").Focus()
                                                       shown.Add(UserSession.Navigator(form).Visible)
                                                       UserSession.Find(form, "GridView1").Focus()
                                                       shown.Add(UserSession.Navigator(form).Visible)
                                                   End Sub)
            Assert.Equal({True, False, True}, shown)
        End Using
    End Sub
End Class
