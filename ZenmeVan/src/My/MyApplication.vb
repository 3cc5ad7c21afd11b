Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Opens the shared connection from the program's setting before the main form is made.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            brasaRio.Config.Common.LoadConfig(My.Settings.AS_ENCUESTAConnectionString)
            Me.MainForm = New frmFormularioEncuesta
        End Sub
    End Class
End Namespace
