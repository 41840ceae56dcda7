' Stand-in for DevExpress's XtraGrid, which no registry here serves: a master DataGridView over a detail
' DataGridView, bound through BindingSources, with a BindingNavigator as the embedded navigator.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid
    Public Class GridLevelNode
        Public Property LevelTemplate As BaseView
        Public Property RelationName As String
        Public ReadOnly Property Nodes As New List(Of GridLevelNode)
    End Class

    Public Class ViewFocusEventArgs
        Inherits EventArgs

        Public Sub New(ByVal view As BaseView)
            Me.View = view
        End Sub

        Public ReadOnly Property View As BaseView
    End Class

    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize

        Private _UseEmbeddedNavigator As Boolean

        Public Sub New()
            Controls.Add(EmbeddedNavigator)
        End Sub

        Public Property DataSource As Object
        Public Property DataMember As String
        Public Property MainView As BaseView
        Public ReadOnly Property LevelTree As New GridLevelNode
        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        ''' <summary>
        ''' The navigator starts visible here even though UseEmbeddedNavigator starts False, whereas
        ''' XtraGrid shows its embedded navigator only once UseEmbeddedNavigator is set True.
        ''' </summary>
        Public ReadOnly Property EmbeddedNavigator As New BindingNavigator(True) With {.Dock = DockStyle.Bottom}

        Public Event FocusedViewChanged As EventHandler(Of ViewFocusEventArgs)

        Public Property UseEmbeddedNavigator As Boolean
            Get
                Return _UseEmbeddedNavigator
            End Get
            Set(ByVal value As Boolean)
                _UseEmbeddedNavigator = value
                EmbeddedNavigator.Visible = value
            End Set
        End Property

        ' The data set's relations exist only once the form is built, so the views are bound when it loads.
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' Binding happens once, at load, so setting DataSource, DataMember or MainView later
            ' changes nothing here, whereas XtraGrid rebinds at once. Only the first level of
            ' LevelTree is used. Each detail appears below the master in its own grid, filtered on
            ' the first key column of its relation, rather than inside expandable master rows.
            Dim master As New BindingSource(DataSource, DataMember)
            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
            split.Panel1.Controls.Add(MainView.Attach(master))
            For Each node As GridLevelNode In LevelTree.Nodes
                ' Mono's BindingSource does not follow a relation to the current row: the detail rows are filtered here.
                Dim relation = CType(DataSource, DataSet).Relations(node.RelationName)
                Dim detail As New BindingSource(DataSource, relation.ChildTable.TableName)
                Dim showDetail = Sub() detail.Filter = "[" & relation.ChildColumns(0).ColumnName & "] = '" & If(master.Current Is Nothing, "",
                    CType(master.Current, DataRowView)(relation.ParentColumns(0).ColumnName).ToString().Replace("'", "''")) & "'"
                AddHandler master.CurrentChanged, Sub(sender, args) showDetail()
                AddHandler master.ListChanged, Sub(sender, args) showDetail()
                split.Panel2.Controls.Add(node.LevelTemplate.Attach(detail))
            Next
            EmbeddedNavigator.BindingSource = master
            AddHandler EmbeddedNavigator.AddNewItem.Click, Sub(sender, args) master.MoveLast()
            Controls.Add(split)
            split.BringToFront()
            ActiveControl = split.Panel1.Controls(0) ' the main view has the focus first, as in XtraGrid
        End Sub

        Friend Sub RaiseFocusedViewChanged(ByVal view As BaseView)
            RaiseEvent FocusedViewChanged(Me, New ViewFocusEventArgs(view))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class GridColumn
        Public Property Caption As String
        Public Property FieldName As String
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer
        Public Property ColumnEdit As RepositoryItem
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class RowObjectEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Row As Object
    End Class

    Public Class ValidateRowEventArgs
        Inherits RowObjectEventArgs

        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            MyBase.New(rowHandle, row)
        End Sub

        Public Property Valid As Boolean = True
        Public Property ErrorText As String
    End Class

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property GridControl As GridControl
        Public Property Name As String

        Public ReadOnly Property IsDetailView As Boolean
            Get
                Return GridControl IsNot Nothing AndAlso GridControl.MainView IsNot Me
            End Get
        End Property

        Friend MustOverride Function Attach(ByVal source As BindingSource) As Control

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridViewAppearances
        Public ReadOnly Property HeaderPanel As New Utils.AppearanceObject
    End Class

    Public Class GridOptionsNavigation
        ''' <summary>
        ''' Only stored: Enter here moves down a row, as in DataGridView, whereas XtraGrid moves to
        ''' the next column when this is True.
        ''' </summary>
        Public Property EnterMoveNextColumn As Boolean
    End Class

    Public Class GridOptionsView
        ''' <summary>
        ''' Only stored: there is no group panel here, whereas XtraGrid shows one above the rows
        ''' when this is True.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean
    End Class

    ' The rows of its BindingSource in a DataGridView; a row is handled by its position there.
    Public Class GridView
        Inherits BaseView

        Private Grid As ViewGrid
        Private Source As BindingSource

        Public ReadOnly Property Appearance As New GridViewAppearances
        Public ReadOnly Property Columns As New List(Of GridColumn)
        Public ReadOnly Property OptionsNavigation As New GridOptionsNavigation
        Public ReadOnly Property OptionsView As New GridOptionsView

        Public Event RowUpdated As EventHandler(Of RowObjectEventArgs)
        Public Event ValidateRow As EventHandler(Of ValidateRowEventArgs)

        Friend Overrides Function Attach(ByVal source As BindingSource) As Control
            Me.Source = source
            Grid = New ViewGrid With {.View = Me, .Name = Name, .Dock = DockStyle.Fill, .AutoGenerateColumns = False,
                .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .DataSource = source}
            If Appearance.HeaderPanel.Options.UseFont Then Grid.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font
            ' Any HAlignment gives centred headers here, whereas XtraGrid aligns headers by
            ' TextOptions.HAlignment.
            If Appearance.HeaderPanel.Options.UseTextOptions Then Grid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            For Each column As GridColumn In Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex)
                Dim checkEdit = TryCast(column.ColumnEdit, RepositoryItemCheckEdit)
                Dim gridColumn As DataGridViewColumn = New DataGridViewTextBoxColumn
                ' Only a check edit changes the cell here, and any other ColumnEdit is ignored.
                ' ValueGrayed, NullText and NullStyle are never read, whereas XtraGrid edits the
                ' column with whatever repository item it names.
                If checkEdit IsNot Nothing Then
                    gridColumn = New DataGridViewCheckBoxColumn With {.CellTemplate = New CheckEditCell With {
                        .TrueValue = checkEdit.ValueChecked, .FalseValue = If(checkEdit.ValueUnchecked, DBNull.Value)}}
                End If
                gridColumn.Name = column.Name
                gridColumn.DataPropertyName = column.FieldName
                gridColumn.HeaderText = column.Caption
                Grid.Columns.Add(gridColumn)
            Next
            ' An emptied cell stores a null, as .NET's DataGridView does and Mono's does not.
            AddHandler Grid.CellEndEdit, Sub(sender, e)
                                             Dim row As DataRowView = Source(e.RowIndex)
                                             Dim field = Grid.Columns(e.ColumnIndex).DataPropertyName
                                             If "".Equals(row(field)) Then row(field) = DBNull.Value
                                         End Sub
            AddHandler Grid.CellBeginEdit, Sub(sender, e) CType(Source(e.RowIndex), DataRowView).BeginEdit()
            AddHandler Grid.Validating, Sub(sender, e) e.Cancel = Grid.CurrentRow IsNot Nothing AndAlso Not PostRow(Grid.CurrentRow.Index)
            AddHandler Grid.Enter, Sub(sender, e) GridControl.RaiseFocusedViewChanged(Me)
            Return Grid
        End Function

        ' Mono's DataGridView raises no RowValidating: the current row is posted before the current cell leaves it.
        Private Class ViewGrid
            Inherits DataGridView

            Public View As GridView

            Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
                Dim leaving = CurrentCell IsNot Nothing AndAlso rowIndex <> CurrentCell.RowIndex
                Dim adding = leaving AndAlso CurrentCell.RowIndex < View.Source.Count AndAlso CType(View.Source(CurrentCell.RowIndex), DataRowView).IsNew
                If leaving AndAlso Not View.PostRow(CurrentCell.RowIndex) Then Return False
                If Not MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick) Then Return False
                If adding Then ' Mono's DataGridView shows a committed new row twice until its list is read again.
                    DataSource = Nothing
                    DataSource = View.Source
                    CurrentCell = Rows(rowIndex).Cells(columnIndex)
                End If
                Return True
            End Function
        End Class

        ' Commits a changed row: ValidateRow first, whose ErrorText is shown when it leaves Valid False, then RowUpdated.
        Private Function PostRow(ByVal rowHandle As Integer) As Boolean
            If rowHandle < 0 OrElse rowHandle >= Source.Count Then Return True
            Dim row As DataRowView = Source(rowHandle)
            Grid.EndEdit()
            If Not (row.IsNew OrElse row.Row.HasVersion(DataRowVersion.Proposed) AndAlso row.Row.Table.Columns.Cast(Of DataColumn)().Any(
                Function(c) Not Equals(row.Row(c, DataRowVersion.Proposed), row.Row(c, DataRowVersion.Current)))) Then Return True
            Dim args As New ValidateRowEventArgs(rowHandle, row)
            RaiseEvent ValidateRow(Me, args)
            If Not args.Valid Then
                ' XtraGrid by default asks in a Yes/No box whether to correct the value. Here the
                ' error text is shown in a plain box, and the row stays current for correction.
                MessageBox.Show(args.ErrorText, Name)
                Return False
            End If
            Try
                row.EndEdit()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Name)
                Return False
            End Try
            RaiseEvent RowUpdated(Me, New RowObjectEventArgs(rowHandle, row))
            Return True
        End Function

        ' A check box that stores TrueValue or FalseValue: Mono's check box cell reads and writes Booleans only.
        Private Class CheckEditCell
            Inherits DataGridViewCheckBoxCell

            Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
                Return Equals(MyBase.GetValue(rowIndex), TrueValue)
            End Function

            Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
                Return MyBase.SetValue(rowIndex, If(True.Equals(value) OrElse "True".Equals(value), TrueValue, FalseValue))
            End Function
        End Class

        Public Function IsMasterRowEmpty(ByVal rowHandle As Integer) As Boolean
            Dim row As DataRowView = Source(rowHandle)
            Return GridControl.LevelTree.Nodes.All(Function(node) row.CreateChildView(node.RelationName).Count = 0)
        End Function
    End Class
End Namespace
