Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DEBUGGIFER_V200.frmDebuggifierMain
        End Sub

    End Class

End Namespace
