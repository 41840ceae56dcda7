<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectServerForm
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.BtnWellgrow = New DevExpress.XtraEditors.SimpleButton
        Me.BtnNava = New DevExpress.XtraEditors.SimpleButton
        Me.BtnSriracha = New DevExpress.XtraEditors.SimpleButton
        Me.BtnSummerWellgrow = New DevExpress.XtraEditors.SimpleButton
        Me.BtnSummerNava = New DevExpress.XtraEditors.SimpleButton
        Me.BtnSummerSriracha = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(22, 15)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(110, 19)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Select Server"
        '
        'BtnWellgrow
        '
        Me.BtnWellgrow.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnWellgrow.Appearance.Options.UseFont = True
        Me.BtnWellgrow.Location = New System.Drawing.Point(22, 52)
        Me.BtnWellgrow.Name = "BtnWellgrow"
        Me.BtnWellgrow.Size = New System.Drawing.Size(231, 30)
        Me.BtnWellgrow.TabIndex = 1
        Me.BtnWellgrow.Text = "Wellgrow"
        '
        'BtnNava
        '
        Me.BtnNava.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNava.Appearance.Options.UseFont = True
        Me.BtnNava.Location = New System.Drawing.Point(22, 92)
        Me.BtnNava.Name = "BtnNava"
        Me.BtnNava.Size = New System.Drawing.Size(231, 30)
        Me.BtnNava.TabIndex = 2
        Me.BtnNava.Text = "Nava"
        '
        'BtnSriracha
        '
        Me.BtnSriracha.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSriracha.Appearance.Options.UseFont = True
        Me.BtnSriracha.Location = New System.Drawing.Point(22, 132)
        Me.BtnSriracha.Name = "BtnSriracha"
        Me.BtnSriracha.Size = New System.Drawing.Size(231, 30)
        Me.BtnSriracha.TabIndex = 3
        Me.BtnSriracha.Text = "Sriracha"
        '
        'BtnSummerWellgrow
        '
        Me.BtnSummerWellgrow.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSummerWellgrow.Appearance.Options.UseFont = True
        Me.BtnSummerWellgrow.Location = New System.Drawing.Point(22, 172)
        Me.BtnSummerWellgrow.Name = "BtnSummerWellgrow"
        Me.BtnSummerWellgrow.Size = New System.Drawing.Size(231, 30)
        Me.BtnSummerWellgrow.TabIndex = 4
        Me.BtnSummerWellgrow.Text = "Summer WELLGROW"
        '
        'BtnSummerNava
        '
        Me.BtnSummerNava.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSummerNava.Appearance.Options.UseFont = True
        Me.BtnSummerNava.Location = New System.Drawing.Point(22, 212)
        Me.BtnSummerNava.Name = "BtnSummerNava"
        Me.BtnSummerNava.Size = New System.Drawing.Size(231, 30)
        Me.BtnSummerNava.TabIndex = 5
        Me.BtnSummerNava.Text = "Summer Nava"
        '
        'BtnSummerSriracha
        '
        Me.BtnSummerSriracha.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSummerSriracha.Appearance.Options.UseFont = True
        Me.BtnSummerSriracha.Location = New System.Drawing.Point(22, 252)
        Me.BtnSummerSriracha.Name = "BtnSummerSriracha"
        Me.BtnSummerSriracha.Size = New System.Drawing.Size(231, 30)
        Me.BtnSummerSriracha.TabIndex = 6
        Me.BtnSummerSriracha.Text = "Summer Sriracha"
        '
        'SelectServerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(275, 302)
        Me.Controls.Add(Me.BtnWellgrow)
        Me.Controls.Add(Me.BtnNava)
        Me.Controls.Add(Me.BtnSriracha)
        Me.Controls.Add(Me.BtnSummerWellgrow)
        Me.Controls.Add(Me.BtnSummerNava)
        Me.Controls.Add(Me.BtnSummerSriracha)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectServerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CS User Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnWellgrow As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnNava As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSriracha As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSummerWellgrow As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSummerNava As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSummerSriracha As DevExpress.XtraEditors.SimpleButton

End Class
