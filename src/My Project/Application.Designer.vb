Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DxDBTweaker.FrmLicensing
        End Sub
    End Class
End Namespace
