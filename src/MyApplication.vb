Namespace My
    ''' <summary>
    ''' My.Application's start: Form1 is the main form, and the program ends when it closes.
    ''' </summary>
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Crosshair.Form1
            ' Mono never re-enables the window of a main form whose handle is first made while the form
            ' is disabled, as Form1_Load leaves it; made here first, it takes input once a device is picked.
            Dim handle As IntPtr = Me.MainForm.Handle
        End Sub
    End Class
End Namespace
