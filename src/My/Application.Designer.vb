Option Strict On
Option Explicit On


Namespace My

    'アプリケーション フレームワークの起動時に Form1 をメイン フォームにします。
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WAVremocon.Form1
        End Sub
    End Class
End Namespace
