''' <summary>
''' Stores the caption of whichever of six server buttons was clicked in Form1.Server, then closes
''' this form.
''' </summary>
Public Class SelectServerForm

    Private Sub BtnServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWellgrow.Click, BtnNava.Click, BtnSriracha.Click, BtnSummerWellgrow.Click, BtnSummerNava.Click, BtnSummerSriracha.Click
        Form1.Server = CType(sender, DevExpress.XtraEditors.SimpleButton).Text
        Me.Close()
    End Sub
End Class
