Namespace My
    ''' <summary>
    ''' The WindowsForms application framework: fPrincipal (its default instance) is the main form,
    ''' and the program ends when it closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TelneVio.fPrincipal
        End Sub

        ''' <summary>
        ''' A screen may close the main form while it loads ("Impresora Automatica" writes its file
        ''' and closes); Mono then fails to show the disposed form, and there is nothing left to run.
        ''' </summary>
        Protected Overrides Sub OnRun()
            Try
                MyBase.OnRun()
            Catch ex As ObjectDisposedException When ex.ObjectName = GetType(Global.TelneVio.fPrincipal).FullName
            End Try
        End Sub
    End Class
End Namespace
