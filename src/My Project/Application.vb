Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Several instances may run at once, visual styles are on, and the program ends when the
        ''' main form AF closes.
        ''' </summary>
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            IsSingleInstance = False
            EnableVisualStyles = True
            ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        Protected Overrides Sub OnCreateMainForm()
            MainForm = Global.Valredex.AF
        End Sub
    End Class
End Namespace
