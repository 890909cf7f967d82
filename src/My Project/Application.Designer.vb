Option Strict Off
Option Explicit On

Namespace My
    'The start: the default instance F_Main is the main form, the same window that F_Dump reaches
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MemoryToolController.F_Main
        End Sub
    End Class
End Namespace
