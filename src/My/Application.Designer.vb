Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            ' Under Mono, a WCF call made on the window's thread waits out its timeout at times
            ' while that thread holds a WindowsFormsSynchronizationContext; the window needs none.
            Global.System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
            Me.MainForm = Global.WindowsApplication2.Form1
        End Sub
    End Class
End Namespace
