Namespace My

    ''' <summary>
    ''' The start: the application framework opens frmMain as the main window.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.dorriRen.frmMain
        End Sub
    End Class

End Namespace
