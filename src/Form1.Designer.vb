<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.colBRANCH = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDISABLE = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ResDIS = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.colLEVEL = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colGL_LEVEL = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colGROUP_ID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDEP = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colMANAGER_FLAG = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ResCheck = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.colACCOUNT_FLAG = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPROCESS01_FLAG = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPART_CODE_FLAG = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colEDIT_ASSET_STATUS = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl
        Me.DataSet1 = New System.Data.DataSet
        Me.DataTable1 = New System.Data.DataTable
        Me.DataColumn1 = New System.Data.DataColumn
        Me.DataColumn2 = New System.Data.DataColumn
        Me.DataColumn3 = New System.Data.DataColumn
        Me.DataColumn4 = New System.Data.DataColumn
        Me.DataColumn5 = New System.Data.DataColumn
        Me.DataColumn6 = New System.Data.DataColumn
        Me.DataColumn20 = New System.Data.DataColumn
        Me.DataTable2 = New System.Data.DataTable
        Me.DataColumn7 = New System.Data.DataColumn
        Me.DataColumn8 = New System.Data.DataColumn
        Me.DataColumn9 = New System.Data.DataColumn
        Me.DataColumn10 = New System.Data.DataColumn
        Me.DataColumn11 = New System.Data.DataColumn
        Me.DataColumn12 = New System.Data.DataColumn
        Me.DataColumn13 = New System.Data.DataColumn
        Me.DataColumn14 = New System.Data.DataColumn
        Me.DataColumn15 = New System.Data.DataColumn
        Me.DataColumn16 = New System.Data.DataColumn
        Me.DataColumn17 = New System.Data.DataColumn
        Me.DataColumn18 = New System.Data.DataColumn
        Me.DataColumn19 = New System.Data.DataColumn
        Me.DataColumn21 = New System.Data.DataColumn
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPASSWORD = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colNAME = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDOMAIN_USER = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colPOSITION = New DevExpress.XtraGrid.Columns.GridColumn
        Me.colDEPARTMENT_ID = New DevExpress.XtraGrid.Columns.GridColumn
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl
        Me.LblServer = New DevExpress.XtraEditors.LabelControl
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl
        Me.BtnSave = New DevExpress.XtraEditors.SimpleButton
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResDIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView2.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView2.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GridView2.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colBRANCH, Me.colDISABLE, Me.colLEVEL, Me.colGL_LEVEL, Me.colGROUP_ID, Me.colDEP, Me.colMANAGER_FLAG, Me.colACCOUNT_FLAG, Me.colPROCESS01_FLAG, Me.colPART_CODE_FLAG, Me.colEDIT_ASSET_STATUS})
        Me.GridView2.GridControl = Me.GridControl1
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'colBRANCH
        '
        Me.colBRANCH.Caption = "BRANCH"
        Me.colBRANCH.FieldName = "BRANCH"
        Me.colBRANCH.Name = "colBRANCH"
        Me.colBRANCH.Visible = True
        Me.colBRANCH.VisibleIndex = 0
        '
        'colDISABLE
        '
        Me.colDISABLE.Caption = "DISABLE"
        Me.colDISABLE.ColumnEdit = Me.ResDIS
        Me.colDISABLE.FieldName = "DISABLE"
        Me.colDISABLE.Name = "colDISABLE"
        Me.colDISABLE.Visible = True
        Me.colDISABLE.VisibleIndex = 1
        '
        'ResDIS
        '
        Me.ResDIS.AutoHeight = False
        Me.ResDIS.Name = "ResDIS"
        Me.ResDIS.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.ResDIS.NullText = "N"
        Me.ResDIS.ValueChecked = "Y"
        Me.ResDIS.ValueGrayed = "N"
        Me.ResDIS.ValueUnchecked = "N"
        '
        'colLEVEL
        '
        Me.colLEVEL.Caption = "LEVEL"
        Me.colLEVEL.FieldName = "LEVEL"
        Me.colLEVEL.Name = "colLEVEL"
        Me.colLEVEL.Visible = True
        Me.colLEVEL.VisibleIndex = 2
        '
        'colGL_LEVEL
        '
        Me.colGL_LEVEL.Caption = "GL_LEVEL"
        Me.colGL_LEVEL.FieldName = "GL_LEVEL"
        Me.colGL_LEVEL.Name = "colGL_LEVEL"
        Me.colGL_LEVEL.Visible = True
        Me.colGL_LEVEL.VisibleIndex = 3
        '
        'colGROUP_ID
        '
        Me.colGROUP_ID.Caption = "GROUP_ID"
        Me.colGROUP_ID.FieldName = "GROUP_ID"
        Me.colGROUP_ID.Name = "colGROUP_ID"
        Me.colGROUP_ID.Visible = True
        Me.colGROUP_ID.VisibleIndex = 4
        '
        'colDEP
        '
        Me.colDEP.Caption = "DEP"
        Me.colDEP.FieldName = "DEP"
        Me.colDEP.Name = "colDEP"
        Me.colDEP.Visible = True
        Me.colDEP.VisibleIndex = 5
        '
        'colMANAGER_FLAG
        '
        Me.colMANAGER_FLAG.Caption = "MANAGER_FLAG"
        Me.colMANAGER_FLAG.ColumnEdit = Me.ResCheck
        Me.colMANAGER_FLAG.FieldName = "MANAGER_FLAG"
        Me.colMANAGER_FLAG.Name = "colMANAGER_FLAG"
        Me.colMANAGER_FLAG.Visible = True
        Me.colMANAGER_FLAG.VisibleIndex = 6
        '
        'ResCheck
        '
        Me.ResCheck.AutoHeight = False
        Me.ResCheck.Name = "ResCheck"
        Me.ResCheck.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        Me.ResCheck.ValueChecked = "*"
        Me.ResCheck.ValueUnchecked = Nothing
        '
        'colACCOUNT_FLAG
        '
        Me.colACCOUNT_FLAG.Caption = "ACCOUNT_FLAG"
        Me.colACCOUNT_FLAG.ColumnEdit = Me.ResCheck
        Me.colACCOUNT_FLAG.FieldName = "ACCOUNT_FLAG"
        Me.colACCOUNT_FLAG.Name = "colACCOUNT_FLAG"
        Me.colACCOUNT_FLAG.Visible = True
        Me.colACCOUNT_FLAG.VisibleIndex = 7
        '
        'colPROCESS01_FLAG
        '
        Me.colPROCESS01_FLAG.Caption = "PROCESS01_FLAG"
        Me.colPROCESS01_FLAG.ColumnEdit = Me.ResCheck
        Me.colPROCESS01_FLAG.FieldName = "PROCESS01_FLAG"
        Me.colPROCESS01_FLAG.Name = "colPROCESS01_FLAG"
        Me.colPROCESS01_FLAG.Visible = True
        Me.colPROCESS01_FLAG.VisibleIndex = 8
        '
        'colPART_CODE_FLAG
        '
        Me.colPART_CODE_FLAG.Caption = "PART_CODE_FLAG"
        Me.colPART_CODE_FLAG.ColumnEdit = Me.ResCheck
        Me.colPART_CODE_FLAG.FieldName = "PART_CODE_FLAG"
        Me.colPART_CODE_FLAG.Name = "colPART_CODE_FLAG"
        Me.colPART_CODE_FLAG.Visible = True
        Me.colPART_CODE_FLAG.VisibleIndex = 9
        '
        'colEDIT_ASSET_STATUS
        '
        Me.colEDIT_ASSET_STATUS.Caption = "EDIT_ASSET_STATUS"
        Me.colEDIT_ASSET_STATUS.ColumnEdit = Me.ResCheck
        Me.colEDIT_ASSET_STATUS.FieldName = "EDIT_ASSET_STATUS"
        Me.colEDIT_ASSET_STATUS.Name = "colEDIT_ASSET_STATUS"
        Me.colEDIT_ASSET_STATUS.Visible = True
        Me.colEDIT_ASSET_STATUS.VisibleIndex = 10
        '
        'GridControl1
        '
        Me.GridControl1.DataMember = "Table1"
        Me.GridControl1.DataSource = Me.DataSet1
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.EmbeddedNavigator.Name = ""
        GridLevelNode2.LevelTemplate = Me.GridView2
        GridLevelNode2.RelationName = "Permission"
        Me.GridControl1.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode2})
        Me.GridControl1.Location = New System.Drawing.Point(0, 46)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.ResCheck, Me.ResDIS})
        Me.GridControl1.Size = New System.Drawing.Size(898, 491)
        Me.GridControl1.TabIndex = 2
        Me.GridControl1.UseEmbeddedNavigator = True
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1, Me.GridView2})
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "NewDataSet"
        Me.DataSet1.Relations.AddRange(New System.Data.DataRelation() {New System.Data.DataRelation("Permission", "Table1", "Table2", New String() {"ID"}, New String() {"ID"}, False)})
        Me.DataSet1.Tables.AddRange(New System.Data.DataTable() {Me.DataTable1, Me.DataTable2})
        '
        'DataTable1
        '
        Me.DataTable1.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn3, Me.DataColumn4, Me.DataColumn5, Me.DataColumn6, Me.DataColumn20})
        Me.DataTable1.Constraints.AddRange(New System.Data.Constraint() {New System.Data.UniqueConstraint("Constraint1", New String() {"ID"}, True)})
        Me.DataTable1.PrimaryKey = New System.Data.DataColumn() {Me.DataColumn1}
        Me.DataTable1.TableName = "Table1"
        '
        'DataColumn1
        '
        Me.DataColumn1.AllowDBNull = False
        Me.DataColumn1.ColumnName = "ID"
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnName = "PASSWORD"
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "NAME"
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "DOMAIN_USER"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "POSITION"
        '
        'DataColumn6
        '
        Me.DataColumn6.AllowDBNull = False
        Me.DataColumn6.ColumnName = "DEPARTMENT_ID"
        '
        'DataColumn20
        '
        Me.DataColumn20.ColumnName = "OLD_ID"
        '
        'DataTable2
        '
        Me.DataTable2.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn7, Me.DataColumn8, Me.DataColumn9, Me.DataColumn10, Me.DataColumn11, Me.DataColumn12, Me.DataColumn13, Me.DataColumn14, Me.DataColumn15, Me.DataColumn16, Me.DataColumn17, Me.DataColumn18, Me.DataColumn19, Me.DataColumn21})
        Me.DataTable2.Constraints.AddRange(New System.Data.Constraint() {New System.Data.ForeignKeyConstraint("Permission", "Table1", New String() {"ID"}, New String() {"ID"}, System.Data.AcceptRejectRule.None, System.Data.Rule.Cascade, System.Data.Rule.Cascade)})
        Me.DataTable2.TableName = "Table2"
        '
        'DataColumn7
        '
        Me.DataColumn7.AllowDBNull = False
        Me.DataColumn7.ColumnName = "BRANCH"
        '
        'DataColumn8
        '
        Me.DataColumn8.AllowDBNull = False
        Me.DataColumn8.ColumnName = "ID"
        '
        'DataColumn9
        '
        Me.DataColumn9.ColumnName = "DISABLE"
        '
        'DataColumn10
        '
        Me.DataColumn10.AllowDBNull = False
        Me.DataColumn10.ColumnName = "LEVEL"
        '
        'DataColumn11
        '
        Me.DataColumn11.ColumnName = "GL_LEVEL"
        '
        'DataColumn12
        '
        Me.DataColumn12.ColumnName = "GROUP_ID"
        '
        'DataColumn13
        '
        Me.DataColumn13.ColumnName = "DEP"
        '
        'DataColumn14
        '
        Me.DataColumn14.ColumnName = "MANAGER_FLAG"
        '
        'DataColumn15
        '
        Me.DataColumn15.ColumnName = "ACCOUNT_FLAG"
        '
        'DataColumn16
        '
        Me.DataColumn16.ColumnName = "PROCESS01_FLAG"
        '
        'DataColumn17
        '
        Me.DataColumn17.ColumnName = "PART_CODE_FLAG"
        '
        'DataColumn18
        '
        Me.DataColumn18.ColumnName = "EDIT_ASSET_STATUS"
        '
        'DataColumn19
        '
        Me.DataColumn19.AllowDBNull = False
        Me.DataColumn19.ColumnName = "DB"
        '
        'DataColumn21
        '
        Me.DataColumn21.ColumnName = "OLD_ID"
        '
        'GridView1
        '
        Me.GridView1.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView1.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GridView1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colPASSWORD, Me.colNAME, Me.colDOMAIN_USER, Me.colPOSITION, Me.colDEPARTMENT_ID})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.Visible = True
        Me.colID.VisibleIndex = 0
        '
        'colPASSWORD
        '
        Me.colPASSWORD.Caption = "PASSWORD"
        Me.colPASSWORD.FieldName = "PASSWORD"
        Me.colPASSWORD.Name = "colPASSWORD"
        Me.colPASSWORD.Visible = True
        Me.colPASSWORD.VisibleIndex = 1
        '
        'colNAME
        '
        Me.colNAME.Caption = "NAME"
        Me.colNAME.FieldName = "NAME"
        Me.colNAME.Name = "colNAME"
        Me.colNAME.Visible = True
        Me.colNAME.VisibleIndex = 2
        '
        'colDOMAIN_USER
        '
        Me.colDOMAIN_USER.Caption = "DOMAIN_USER"
        Me.colDOMAIN_USER.FieldName = "DOMAIN_USER"
        Me.colDOMAIN_USER.Name = "colDOMAIN_USER"
        Me.colDOMAIN_USER.Visible = True
        Me.colDOMAIN_USER.VisibleIndex = 3
        '
        'colPOSITION
        '
        Me.colPOSITION.Caption = "POSITION"
        Me.colPOSITION.FieldName = "POSITION"
        Me.colPOSITION.Name = "colPOSITION"
        Me.colPOSITION.Visible = True
        Me.colPOSITION.VisibleIndex = 4
        '
        'colDEPARTMENT_ID
        '
        Me.colDEPARTMENT_ID.Caption = "DEPARTMENT_ID"
        Me.colDEPARTMENT_ID.FieldName = "DEPARTMENT_ID"
        Me.colDEPARTMENT_ID.Name = "colDEPARTMENT_ID"
        Me.colDEPARTMENT_ID.Visible = True
        Me.colDEPARTMENT_ID.VisibleIndex = 5
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(22, 7)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(231, 33)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "CS User Manager"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.LblServer)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(898, 46)
        Me.PanelControl1.TabIndex = 1
        Me.PanelControl1.Text = "PanelControl1"
        '
        'LblServer
        '
        Me.LblServer.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblServer.Appearance.ForeColor = System.Drawing.Color.DarkOrange
        Me.LblServer.Appearance.Options.UseFont = True
        Me.LblServer.Appearance.Options.UseForeColor = True
        Me.LblServer.Location = New System.Drawing.Point(283, 18)
        Me.LblServer.Name = "LblServer"
        Me.LblServer.Size = New System.Drawing.Size(14, 19)
        Me.LblServer.TabIndex = 1
        Me.LblServer.Text = "--"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.BtnSave)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl2.Location = New System.Drawing.Point(0, 537)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(898, 42)
        Me.PanelControl2.TabIndex = 3
        Me.PanelControl2.Text = "PanelControl2"
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Appearance.Options.UseFont = True
        Me.BtnSave.Location = New System.Drawing.Point(785, 7)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(101, 30)
        Me.BtnSave.TabIndex = 0
        Me.BtnSave.Text = "Save"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "The Asphalt World"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 579)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.PanelControl2)
        Me.Name = "Form1"
        Me.Text = "CS User Manager"
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResDIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LblServer As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DataSet1 As System.Data.DataSet
    Friend WithEvents DataTable1 As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents DataTable2 As System.Data.DataTable
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataColumn9 As System.Data.DataColumn
    Friend WithEvents DataColumn10 As System.Data.DataColumn
    Friend WithEvents DataColumn11 As System.Data.DataColumn
    Friend WithEvents DataColumn12 As System.Data.DataColumn
    Friend WithEvents DataColumn13 As System.Data.DataColumn
    Friend WithEvents DataColumn14 As System.Data.DataColumn
    Friend WithEvents DataColumn15 As System.Data.DataColumn
    Friend WithEvents DataColumn16 As System.Data.DataColumn
    Friend WithEvents DataColumn17 As System.Data.DataColumn
    Friend WithEvents DataColumn18 As System.Data.DataColumn
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPASSWORD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colNAME As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDOMAIN_USER As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPOSITION As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEPARTMENT_ID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBRANCH As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDISABLE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLEVEL As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGL_LEVEL As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGROUP_ID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMANAGER_FLAG As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colACCOUNT_FLAG As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPROCESS01_FLAG As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPART_CODE_FLAG As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEDIT_ASSET_STATUS As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ResCheck As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents ResDIS As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents DataColumn19 As System.Data.DataColumn
    Friend WithEvents DataColumn20 As System.Data.DataColumn
    Friend WithEvents DataColumn21 As System.Data.DataColumn

End Class
