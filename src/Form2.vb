' The picker's one action copies the selected list index into the shared iDevice, has Form1's
' default instance open the preview for that device, then closes. The Select button, Enter and a
' double-click on the list all run it.
Namespace Crosshair
''' <summary>
''' Device picker: Form1_Load fills lstDevices. Choosing a device starts its preview in Form1 and
''' closes the picker.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click, lstDevices.DoubleClick
        iDevice = Me.lstDevices.SelectedIndex
        Call Form1.OpenPreviewWindow()
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstDevices = New System.Windows.Forms.ListBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lstDevices.Location = New System.Drawing.Point(12, 12)
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Size = New System.Drawing.Size(260, 108)
        Me.lstDevices.TabIndex = 0
        Me.btnSelect.Location = New System.Drawing.Point(172, 128)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(100, 25)
        Me.btnSelect.TabIndex = 1
        Me.btnSelect.Text = "Select"
        Me.AcceptButton = Me.btnSelect
        Me.ClientSize = New System.Drawing.Size(284, 165)
        Me.Controls.Add(Me.lstDevices)
        Me.Controls.Add(Me.btnSelect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Capture Device"
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lstDevices As System.Windows.Forms.ListBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
End Class
End Namespace
