Namespace My

    Partial Friend Class MyApplication

        'アプリケーションのメイン フォームとして Form1 を作成します。
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.quavinor.Form1
        End Sub
    End Class
End Namespace
