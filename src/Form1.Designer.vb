Namespace Crosshair
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.picCapture = New System.Windows.Forms.PictureBox
        Me.sfdImage = New System.Windows.Forms.SaveFileDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picNormal = New System.Windows.Forms.PictureBox
        Me.ColorBox = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.Label7 = New System.Windows.Forms.Label
        Me.shapeBox = New System.Windows.Forms.ComboBox
        Me.TrackBar4 = New System.Windows.Forms.TrackBar
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScreenshotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZoomBox = New System.Windows.Forms.GroupBox
        Me.TrackBar3 = New System.Windows.Forms.TrackBar
        Me.picZoom = New System.Windows.Forms.PictureBox
        Me.CursorBox = New System.Windows.Forms.GroupBox
        Me.labThick = New System.Windows.Forms.Label
        Me.labHeight = New System.Windows.Forms.Label
        Me.labSize = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.moveBox = New System.Windows.Forms.GroupBox
        Me.sfdXML = New System.Windows.Forms.SaveFileDialog
        Me.ofdXML = New System.Windows.Forms.OpenFileDialog
        CType(Me.picCapture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNormal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ZoomBox.SuspendLayout()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CursorBox.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.moveBox.SuspendLayout()
        Me.SuspendLayout()
        Me.picCapture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picCapture.Location = New System.Drawing.Point(1, 1)
        Me.picCapture.Name = "picCapture"
        Me.picCapture.Size = New System.Drawing.Size(1, 1)
        Me.picCapture.TabIndex = 0
        Me.picCapture.TabStop = False
        Me.sfdImage.FileName = "Webcam1"
        Me.sfdImage.Filter = "Bitmap|*.bmp"
        Me.Timer1.Interval = 5
        Me.picNormal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picNormal.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picNormal.Location = New System.Drawing.Point(259, 33)
        Me.picNormal.Name = "picNormal"
        Me.picNormal.Size = New System.Drawing.Size(640, 480)
        Me.picNormal.TabIndex = 10
        Me.picNormal.TabStop = False
        Me.ColorBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColorBox.FormattingEnabled = True
        Me.ColorBox.Location = New System.Drawing.Point(69, 94)
        Me.ColorBox.Name = "ColorBox"
        Me.ColorBox.Size = New System.Drawing.Size(123, 21)
        Me.ColorBox.TabIndex = 13
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 21)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Size"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 21)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Color"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(86, 44)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(21, 21)
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "L"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(134, 44)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(21, 21)
        Me.Button4.TabIndex = 19
        Me.Button4.Text = "R"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(110, 20)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(21, 21)
        Me.Button5.TabIndex = 20
        Me.Button5.Text = "U"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(110, 68)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(21, 21)
        Me.Button6.TabIndex = 21
        Me.Button6.Text = "D"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(110, 44)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(21, 21)
        Me.Button7.TabIndex = 22
        Me.Button7.Text = "C"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 21)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Height"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TrackBar2.AutoSize = False
        Me.TrackBar2.Location = New System.Drawing.Point(69, 41)
        Me.TrackBar2.Maximum = 100
        Me.TrackBar2.Minimum = 1
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(123, 25)
        Me.TrackBar2.TabIndex = 23
        Me.TrackBar2.Value = 100
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 121)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 21)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Shape"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.shapeBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.shapeBox.FormattingEnabled = True
        Me.shapeBox.Location = New System.Drawing.Point(69, 121)
        Me.shapeBox.Name = "shapeBox"
        Me.shapeBox.Size = New System.Drawing.Size(123, 21)
        Me.shapeBox.TabIndex = 25
        Me.TrackBar4.AutoSize = False
        Me.TrackBar4.Location = New System.Drawing.Point(69, 63)
        Me.TrackBar4.Minimum = 1
        Me.TrackBar4.Name = "TrackBar4"
        Me.TrackBar4.Size = New System.Drawing.Size(123, 25)
        Me.TrackBar4.TabIndex = 31
        Me.TrackBar4.Value = 1
        Me.MenuStrip1.BackColor = System.Drawing.Color.Gainsboro
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(911, 24)
        Me.MenuStrip1.TabIndex = 32
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StopToolStripMenuItem, Me.ScreenshotToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(56, 20)
        Me.ToolStripMenuItem1.Text = "Stream"
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.StartToolStripMenuItem.Text = "Start"
        Me.StopToolStripMenuItem.Name = "StopToolStripMenuItem"
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.StopToolStripMenuItem.Text = "Stop"
        Me.ScreenshotToolStripMenuItem.Name = "ScreenshotToolStripMenuItem"
        Me.ScreenshotToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.ScreenshotToolStripMenuItem.Text = "Screenshot"
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.SaveToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LoadToolStripMenuItem.Text = "Load"
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        Me.ZoomBox.Controls.Add(Me.TrackBar3)
        Me.ZoomBox.Controls.Add(Me.picZoom)
        Me.ZoomBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomBox.Location = New System.Drawing.Point(12, 290)
        Me.ZoomBox.Name = "ZoomBox"
        Me.ZoomBox.Size = New System.Drawing.Size(241, 223)
        Me.ZoomBox.TabIndex = 33
        Me.ZoomBox.TabStop = False
        Me.ZoomBox.Text = "Zoom 200%"
        Me.TrackBar3.AutoSize = False
        Me.TrackBar3.Location = New System.Drawing.Point(212, 19)
        Me.TrackBar3.Maximum = 500
        Me.TrackBar3.Minimum = 100
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar3.Size = New System.Drawing.Size(24, 200)
        Me.TrackBar3.TabIndex = 31
        Me.TrackBar3.Value = 200
        Me.picZoom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picZoom.Location = New System.Drawing.Point(6, 19)
        Me.picZoom.Name = "picZoom"
        Me.picZoom.Size = New System.Drawing.Size(200, 200)
        Me.picZoom.TabIndex = 9
        Me.picZoom.TabStop = False
        Me.CursorBox.Controls.Add(Me.labThick)
        Me.CursorBox.Controls.Add(Me.labHeight)
        Me.CursorBox.Controls.Add(Me.labSize)
        Me.CursorBox.Controls.Add(Me.Label1)
        Me.CursorBox.Controls.Add(Me.picCapture)
        Me.CursorBox.Controls.Add(Me.TrackBar1)
        Me.CursorBox.Controls.Add(Me.Label7)
        Me.CursorBox.Controls.Add(Me.TrackBar2)
        Me.CursorBox.Controls.Add(Me.shapeBox)
        Me.CursorBox.Controls.Add(Me.TrackBar4)
        Me.CursorBox.Controls.Add(Me.Label3)
        Me.CursorBox.Controls.Add(Me.ColorBox)
        Me.CursorBox.Controls.Add(Me.Label2)
        Me.CursorBox.Controls.Add(Me.Label6)
        Me.CursorBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CursorBox.Location = New System.Drawing.Point(12, 27)
        Me.CursorBox.Name = "CursorBox"
        Me.CursorBox.Size = New System.Drawing.Size(241, 149)
        Me.CursorBox.TabIndex = 34
        Me.CursorBox.TabStop = False
        Me.CursorBox.Text = "Cursor Settings"
        Me.labThick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labThick.Location = New System.Drawing.Point(198, 63)
        Me.labThick.Name = "labThick"
        Me.labThick.Size = New System.Drawing.Size(37, 21)
        Me.labThick.TabIndex = 35
        Me.labThick.Text = "1px"
        Me.labThick.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labHeight.Location = New System.Drawing.Point(198, 42)
        Me.labHeight.Name = "labHeight"
        Me.labHeight.Size = New System.Drawing.Size(37, 21)
        Me.labHeight.TabIndex = 34
        Me.labHeight.Text = "100%"
        Me.labHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labSize.Location = New System.Drawing.Point(198, 19)
        Me.labSize.Name = "labSize"
        Me.labSize.Size = New System.Drawing.Size(37, 21)
        Me.labSize.TabIndex = 33
        Me.labSize.Text = "10px"
        Me.labSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 21)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Thickness"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(69, 19)
        Me.TrackBar1.Maximum = 150
        Me.TrackBar1.Minimum = 10
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(123, 25)
        Me.TrackBar1.TabIndex = 12
        Me.TrackBar1.Value = 10
        Me.moveBox.Controls.Add(Me.Button5)
        Me.moveBox.Controls.Add(Me.Button7)
        Me.moveBox.Controls.Add(Me.Button6)
        Me.moveBox.Controls.Add(Me.Button4)
        Me.moveBox.Controls.Add(Me.Button3)
        Me.moveBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.moveBox.Location = New System.Drawing.Point(12, 182)
        Me.moveBox.Name = "moveBox"
        Me.moveBox.Size = New System.Drawing.Size(241, 102)
        Me.moveBox.TabIndex = 35
        Me.moveBox.TabStop = False
        Me.moveBox.Text = "Move 1px"
        Me.ofdXML.FileName = "OpenFileDialog1"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(911, 523)
        Me.Controls.Add(Me.moveBox)
        Me.Controls.Add(Me.CursorBox)
        Me.Controls.Add(Me.ZoomBox)
        Me.Controls.Add(Me.picNormal)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crosshair v1.0"
        CType(Me.picCapture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNormal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ZoomBox.ResumeLayout(False)
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CursorBox.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.moveBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents picCapture As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents picNormal As System.Windows.Forms.PictureBox
    Friend WithEvents ColorBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents shapeBox As System.Windows.Forms.ComboBox
    Friend WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomBox As System.Windows.Forms.GroupBox
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents CursorBox As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents labThick As System.Windows.Forms.Label
    Friend WithEvents labHeight As System.Windows.Forms.Label
    Friend WithEvents labSize As System.Windows.Forms.Label
    Friend WithEvents moveBox As System.Windows.Forms.GroupBox
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sfdXML As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdXML As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdImage As System.Windows.Forms.SaveFileDialog
End Class
End Namespace
