Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        '''<summary>
        '''  Sets Form1 as the window that the application opens at start.
        '''</summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.cydeDor.Form1
        End Sub
    End Class
End Namespace
