Imports TORRIFEN.Functions

Namespace My
    ''' <summary>
    ''' Starts the program with the main menu, FrmAnaMenu, and keeps the error log beside the program.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Logging.GetLog.LogFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "TORRIFEN.log")
            Me.MainForm = New FrmAnaMenu
        End Sub

    End Class
End Namespace
