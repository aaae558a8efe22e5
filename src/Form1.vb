' Shows a live feed from a video capture device with an adjustable crosshair overlay and a
' magnified view around the crosshair point, and saves or loads the crosshair settings as XML.
' Form1_Load fills Form2's device list and leaves this form disabled; OpenPreviewWindow then
' creates an avicap32 capture window inside picCapture, connects the driver and starts Timer1.
' Each tick copies the current frame to the clipboard, places it in picNormal, renders a scaled
' view into picZoom and draws the crosshair on both through DrawCrosshair. The cur_* fields,
' Cur_color, Cur_Shape and zoomPercent are the shared state: buttons, track bars, mouse drags and
' XMLReader change them, and the next tick draws with them.
Imports System.Text
Imports System.Xml
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Crosshair
Public Class Form1

    ''' <summary>
    ''' &amp;H400 is the WM_USER base; the capture messages below are fixed offsets from it that the
    ''' avicap32 capture window understands.
    ''' </summary>
    Private Const WM_CAP As Short = &H400S
    Private Const WM_CAP_SET_CALLBACK_ERROR As Integer = WM_CAP + 2
    Private Const WM_CAP_SET_CALLBACK_STATUS As Integer = WM_CAP + 3
    Private Const WM_CAP_SET_CALLBACK_YIELD As Integer = WM_CAP + 4
    Private Const WM_CAP_SET_CALLBACK_FRAME As Integer = WM_CAP + 5
    Private Const WM_CAP_SET_CALLBACK_VIDEOSTREAM As Integer = WM_CAP + 6
    Private Const WM_CAP_SET_CALLBACK_WAVESTREAM As Integer = WM_CAP + 7
    Private Const WM_CAP_DRIVER_CONNECT As Integer = WM_CAP + 10
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = WM_CAP + 11
    Private Const WM_CAP_EDIT_COPY As Integer = WM_CAP + 30
    Private Const WM_CAP_SET_PREVIEW As Integer = WM_CAP + 50
    Private Const WM_CAP_SET_PREVIEWRATE As Integer = WM_CAP + 52
    Private Const WM_CAP_SET_SCALE As Integer = WM_CAP + 53
    Private Const WM_CAP_SET_OVERLAY As Integer = WM_CAP + 51
    ''' <summary>
    ''' Window styles that make the capture window visible and a child of picCapture.
    ''' </summary>
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    ''' <summary>
    ''' SetWindowPos flags; OpenPreviewWindow combines SWP_NOMOVE and SWP_NOZORDER, so only the size
    ''' changes and the HWND_BOTTOM argument has no effect.
    ''' </summary>
    Private Const SWP_NOMOVE As Short = &H2S
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOZORDER As Short = 4
    Private Const HWND_BOTTOM As Short = 1
    ''' <summary>
    ''' Crosshair center in 640x480 frame coordinates; the mouse handlers clamp it to 0..637 and
    ''' 0..477, and 320,240 is the frame center used as default and reset value.
    ''' </summary>
    Private cur_x As Integer
    Private cur_y As Integer
    ''' <summary>
    ''' cur_s is the crosshair size in pixels, cur_e the vertical extent as a percentage of that
    ''' size, cur_w the pen width in pixels.
    ''' </summary>
    Private cur_s As Integer
    Private cur_e As Integer
    Private cur_w As Integer
    ''' <summary>
    ''' Only the color of this pen is read; DrawCrosshair builds its own pen from it with width
    ''' cur_w.
    ''' </summary>
    Private Cur_color As Pen
    ''' <summary>
    ''' 0 draws an ellipse and 1 a rectangle, matching the shapeBox item order.
    ''' </summary>
    Private Cur_Shape As Integer
    ''' <summary>
    ''' True between a mouse press on picNormal and its release or the pointer leaving it;
    ''' picNormal_MouseMove drags the crosshair only while it is set.
    ''' </summary>
    Private picMD As Boolean
    Private oBMP As Bitmap
    ''' <summary>
    ''' Magnification in percent for the zoom view and the zoomed crosshair size; 200 means twice
    ''' the frame size.
    ''' </summary>
    Private zoomPercent As Integer

    Declare Function GetPixel Lib "gdi32" (ByVal hdc As Long, ByVal x As Long, ByVal y As Long) As Long

    Declare Function SetPixel Lib "gdi32" (ByVal hdc As Long, ByVal x As Long, ByVal y As Long, ByVal crColor As Long) As Long


    ''' <summary>
    ''' lParam is marshalled AsAny so callers can pass plain numbers; every capture message here
    ''' passes 0.
    ''' </summary>
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, <MarshalAs(UnmanagedType.AsAny)> ByVal lParam As Object) As Int32

    Declare Auto Function GetWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal wCmd As Int32) As IntPtr

    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Int32, ByVal hWndInsertAfter As Int32, ByVal x As Int32, ByVal y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal wFlags As Int32) As Int32

    Declare Function DestroyWindow Lib "user32" (ByVal hndw As Int32) As Boolean

    ''' <summary>
    ''' Returns the capture window handle as an Int32, which OpenPreviewWindow stores in hHwnd for
    ''' all later messages.
    ''' </summary>
    Declare Function capCreateCaptureWindowA Lib "avicap32.dll" (ByVal lpszWindowName As String, ByVal dwStyle As Int32, ByVal x As Int32, ByVal y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int16, ByVal hWndParent As Int32, ByVal nID As Int32) As Int32
    ''' <summary>
    ''' Fills lpszName and lpszVer for driver index wDriver and returns False once that index has no
    ''' driver.
    ''' </summary>
    Declare Function capGetDriverDescriptionA Lib "avicap32.dll" (ByVal wDriver As Int16, ByVal lpszName As String, ByVal cbName As Int32, ByVal lpszVer As String, ByVal cbVer As Int32) As Boolean

    ''' <summary>
    ''' Passes focus on to Form2 as long as it still exists, keeping that form in front of this one.
    ''' </summary>
    Private Sub Form1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If Not Form2.IsDisposed Then
            Form2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The form stays disabled until OpenPreviewWindow enables it, so its controls cannot be used
    ''' before a device is opened.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Enabled = False
        sfdXML.FileName = "Cursor"
        sfdXML.Filter = "XML|*.xml"
        ofdXML.Filter = "XML|*.xml"
        Call LoadDeviceList()
        ' With at least one driver the first one is preselected; otherwise a placeholder entry is
        ' shown and the Start menu item stays disabled.
        If Form2.lstDevices.Items.Count > 0 Then
            Me.StartToolStripMenuItem.Enabled = True
            Form2.lstDevices.SelectedIndex = 0
            Me.StartToolStripMenuItem.Enabled = True
        Else
            Form2.lstDevices.Items.Add("No Capture Device")
            Me.StartToolStripMenuItem.Enabled = False
        End If
        Me.StopToolStripMenuItem.Enabled = False
        Me.ScreenshotToolStripMenuItem.Enabled = False
        Me.picCapture.SizeMode = PictureBoxSizeMode.StretchImage
        ' Defaults: crosshair at the center of the 640x480 frame, 10 px wide, full height, 1 px
        ' thick.
        Me.cur_x = 320
        Me.cur_y = 240
        Me.cur_s = 10
        Me.cur_e = 100
        Me.cur_w = 1
        Me.ColorBox.Items.Add("Black")
        Me.ColorBox.Items.Add("White")
        Me.ColorBox.Items.Add("Red")
        Me.ColorBox.Items.Add("Green")
        Me.ColorBox.Items.Add("Blue")
        Me.ColorBox.Items.Add("Yellow")
        ' Index 2 is Red; selecting it raises ColorBox_SelectedIndexChanged, and Cur_color is also
        ' set to the matching pen here.
        Me.ColorBox.SelectedIndex = 2
        Me.Cur_color = Pens.Red
        Me.shapeBox.Items.Add("Circle")
        Me.shapeBox.Items.Add("Rect")
        Me.shapeBox.SelectedIndex = 0
        Me.Cur_Shape = 0
        Me.picMD = False
        Me.zoomPercent = 200

        Form2.Show()
        Form2.Activate()
    End Sub

    ''' <summary>
    ''' Asks avicap32 for the descriptions of driver index 0, 1, 2 and so on, adding each name to
    ''' Form2's list, and stops at the first index that reports no driver; list positions therefore
    ''' equal driver indices.
    ''' </summary>
    Private Sub LoadDeviceList()
        ' Fixed 100-character buffers that the native call writes into; the 100 passed below gives
        ' it the buffer size, and Trim removes the leftover space padding.
        Dim strName As String = Space(100)
        Dim strVer As String = Space(100)
        Dim bReturn As Boolean
        Dim i As Integer = 0
        Do
            bReturn = capGetDriverDescriptionA(i, strName, 100, strVer, 100)
            If bReturn Then Form2.lstDevices.Items.Add(strName.Trim)
            i = i + 1
        Loop Until bReturn = False
    End Sub

    ' Open Preview window and display 
    Public Sub OpenPreviewWindow()
        ' Enabling the form here unlocks its controls once a device is being opened.
        Me.Enabled = True
        Dim iHeight As Integer = picCapture.Height
        Dim iWidth As Integer = picCapture.Width
        ' Open Preview window in picturebox 
        hHwnd = capCreateCaptureWindowA(iDevice, WS_VISIBLE Or WS_CHILD, 0, 0, 640, 480, picCapture.Handle.ToInt32, 0)
        ' connect to the capture device 
        If SendMessage(hHwnd, WM_CAP_DRIVER_CONNECT, iDevice, 0) Then
            ' Set the preview scale 
            SendMessage(hHwnd, WM_CAP_SET_SCALE, True, 0)
            ' Set the preview rate (ms) 
            SendMessage(hHwnd, WM_CAP_SET_PREVIEWRATE, 10, 0)
            ' Start previewing the image 
            SendMessage(hHwnd, WM_CAP_SET_PREVIEW, True, 0)
            ' resize window to fit in picturebox 
            SetWindowPos(hHwnd, HWND_BOTTOM, 0, 0, picCapture.Width, picCapture.Height, SWP_NOMOVE Or SWP_NOZORDER)
            ' Preview is running: screenshots and Stop become available, a second Start is
            ' blocked, and Timer1 begins pulling frames from hHwnd.
            Me.ScreenshotToolStripMenuItem.Enabled = True
            Me.StopToolStripMenuItem.Enabled = True
            Me.StartToolStripMenuItem.Enabled = False
            Timer1.Enabled = True
        Else
            ' error connecting to device close window 
            DestroyWindow(hHwnd)
            ' Connection failed: the window is destroyed, screenshots stay off and Start remains
            ' as it was.
            Me.ScreenshotToolStripMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the same path as the Start menu entry; no Handles clause attaches it to an event here.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call OpenPreviewWindow()
    End Sub

    ''' <summary>
    ''' Disconnects the driver, destroys the capture window and stops Timer1 so no further frames
    ''' are requested; callers reset the menu state.
    ''' </summary>
    Private Sub ClosePreviewWindow()
        ' Disconnect from device 
        SendMessage(hHwnd, WM_CAP_DRIVER_DISCONNECT, iDevice, 0)
        ' close window 
        DestroyWindow(hHwnd)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Same steps as StopToolStripMenuItem_Click; no Handles clause attaches it to an event here.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ClosePreviewWindow()
        Me.ScreenshotToolStripMenuItem.Enabled = False
        Me.StartToolStripMenuItem.Enabled = True
        Me.StopToolStripMenuItem.Enabled = False
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Stop is enabled only while a preview is running, so the device is disconnected only when
        ' one is open.
        If Me.StopToolStripMenuItem.Enabled = True Then
            Call ClosePreviewWindow()
        End If
    End Sub

    ''' <summary>
    ''' Pulls one frame per tick: WM_CAP_EDIT_COPY puts the current frame on the clipboard,
    ''' replacing what it held, and the bitmap is read back from there; without a bitmap on the
    ''' clipboard the tick does nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        SendMessage(hHwnd, WM_CAP_EDIT_COPY, 0, 0)
        Dim d As System.Windows.Forms.IDataObject
        Dim oStream As System.Drawing.Bitmap
        Dim oImage As System.Drawing.Image
        Dim w As Integer, h As Integer, x As Integer, y As Integer
        d = Clipboard.GetDataObject
        If d.GetDataPresent(GetType(System.Drawing.Bitmap)) Then
            oImage = d.GetData(GetType(System.Drawing.Bitmap))
            ' The previous frame is disposed before it is replaced, so each tick frees the bitmap
            ' of the last one.
            If Me.picNormal.Image IsNot Nothing Then Me.picNormal.Image.Dispose()
            Me.picNormal.Image = oImage
            'Zoom
            w = picNormal.Width / 100 * zoomPercent
            h = picNormal.Height / 100 * zoomPercent
            x = cur_x / 100 * zoomPercent
            y = cur_y / 100 * zoomPercent
            ' x - (x * 2) equals -x, shifting the image left and up by the scaled crosshair offset
            ' before adding half the zoom box size.
            x = x - (x * 2) + (picZoom.Width / 2)
            y = y - (y * 2) + (picZoom.Height / 2)
            ' The zoom image is a 640x480 bitmap; any part of the scaled frame outside it is
            ' clipped.
            oStream = New Bitmap(640, 480)
            Dim gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(oStream)
            gfx.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            gfx.DrawImage(oImage, x, y, w, h)
            gfx.Dispose()
            If Me.picZoom.Image IsNot Nothing Then Me.picZoom.Image.Dispose()
            Me.picZoom.Image = oStream
            ' Each call draws onto the image just placed in its picture box, so both must come
            ' after those assignments.
            Call DrawCrosshair("normal")
            Call DrawCrosshair("zoom")
        End If
    End Sub
    ''' <summary>
    ''' Draws the crosshair onto a 640x480 copy of the current picNormal or picZoom image and
    ''' replaces that image with the copy; any picName other than "normal" selects the zoom box. The
    ''' value returned is always True and Timer1_Tick does not read it.
    ''' </summary>
    Private Function DrawCrosshair(ByVal picName As String)
        Dim oBMP As System.Drawing.Bitmap
        Dim cX As Integer, cY As Integer, cS As Integer, oval_y As Integer, ovale_S2 As Integer, ovale_x As Integer, ovale_y As Integer
        Dim mybrush As New System.Drawing.SolidBrush(Me.Cur_color.Color)
        Dim mypen As New Pen(mybrush, Me.cur_w)

        If picName = "normal" Then
            cX = Me.cur_x
            cY = Me.cur_y
            cS = Me.cur_s
        Else
            ' In the zoom view the crosshair sits at the fixed point 100,100 and is scaled by
            ' zoomPercent: cur_s 10 at 200% gives cS 20.
            cX = 100
            cY = 100
            cS = Me.cur_s / 100 * zoomPercent
        End If

        ' The horizontal arm is cS long and the vertical arm is cS times cur_e percent. Example cX
        ' 320, cY 240, cS 10, cur_e 100: horizontal from 315 to 325, vertical from 235 to 245.
        Dim horz_x As Integer = cX - cS / 2
        Dim horz_e As Integer = cX + cS / 2
        Dim vert_y As Integer = cY - ((cS / 100) * Me.cur_e) / 2
        Dim vert_e As Integer = cY + ((cS / 100) * Me.cur_e) / 2

        ' The shape is 80% of cS wide and that width times cur_e percent tall, centered on cX,cY;
        ' with cS 10 and cur_e 100 it is 8 by 8 at 316,236.
        ovale_S2 = (cS / 100) * 80
        oval_y = ((cS / 100) * 80 / 100) * Me.cur_e
        ovale_x = cX - (ovale_S2 / 2)
        ovale_y = cY - (oval_y / 2)

        If picName = "normal" Then
            ' Copying into a new 640x480 bitmap also scales the source to that size, which keeps
            ' the drawing coordinates in frame pixels.
            oBMP = New System.Drawing.Bitmap(picNormal.Image, 640, 480)
        Else
            oBMP = New System.Drawing.Bitmap(picZoom.Image, 640, 480)
        End If
        Dim gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(oBMP)
        gfx.DrawLine(mypen, horz_x, cY, horz_e, cY) 'HorzLinie
        gfx.DrawLine(mypen, cX, vert_y, cX, vert_e) 'VertLinie
        ' A Cur_Shape other than 0 or 1 draws only the two lines.
        If Me.Cur_Shape = 0 Then
            gfx.DrawEllipse(mypen, ovale_x, ovale_y, ovale_S2, oval_y)  'Circle
        ElseIf Me.Cur_Shape = 1 Then
            gfx.DrawRectangle(mypen, ovale_x, ovale_y, ovale_S2, oval_y)  'Rect
        End If
        gfx.Dispose()
        mypen.Dispose()
        mybrush.Dispose()
        If picName = "normal" Then
            ' The old image is disposed only after the copy has been made from it.
            Me.picNormal.Image.Dispose()
            Me.picNormal.Image = oBMP
        Else
            Me.picZoom.Image.Dispose()
            Me.picZoom.Image = oBMP
        End If
        Return True
    End Function

    ''' <summary>
    ''' Maps list positions to pens in the order Form1_Load added the names; "Green" uses the
    ''' LightGreen pen, and any other index, including -1, leaves Cur_color unchanged.
    ''' </summary>
    Private Sub ColorBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorBox.SelectedIndexChanged
        If Me.ColorBox.SelectedIndex = 0 Then
            Me.Cur_color = Pens.Black
        ElseIf Me.ColorBox.SelectedIndex = 1 Then
            Me.Cur_color = Pens.White
        ElseIf Me.ColorBox.SelectedIndex = 2 Then
            Me.Cur_color = Pens.Red
        ElseIf Me.ColorBox.SelectedIndex = 3 Then
            Me.Cur_color = Pens.LightGreen
        ElseIf Me.ColorBox.SelectedIndex = 4 Then
            Me.Cur_color = Pens.Blue
        ElseIf Me.ColorBox.SelectedIndex = 5 Then
            Me.Cur_color = Pens.Yellow
        End If
    End Sub

    Private Sub picNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNormal.Click
    End Sub

    ''' <summary>
    ''' Each click moves the crosshair by one pixel, shown on the next Timer1 tick; the 0..637 and
    ''' 0..477 range is applied only by the mouse handlers.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.cur_x -= 1
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.cur_x += 1
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.cur_y -= 1
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.cur_y += 1
    End Sub

    ''' <summary>
    ''' Puts the crosshair back at the frame center.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.cur_x = 320
        Me.cur_y = 240
    End Sub

    ''' <summary>
    ''' The percentage sets the length of the vertical arm and the height of the shape in
    ''' DrawCrosshair.
    ''' </summary>
    Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
        Me.cur_e = Me.TrackBar2.Value
        Me.labHeight.Text = Me.cur_e & "%"
    End Sub

    Private Sub shapeBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shapeBox.SelectedIndexChanged
        Me.Cur_Shape = Me.shapeBox.SelectedIndex
    End Sub

    ''' <summary>
    ''' Starts a drag; MouseMove follows the pointer only while picMD is set.
    ''' </summary>
    Private Sub picNormal_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNormal.MouseDown
        Me.picMD = True
    End Sub

    ''' <summary>
    ''' Leaving the box ends the drag, so moving back in without a new press does not move the
    ''' crosshair.
    ''' </summary>
    Private Sub picNormal_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNormal.MouseLeave
        Me.picMD = False
    End Sub

    Private Sub picNormal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNormal.MouseMove
        If Me.picMD Then
            ' The screen cursor position is converted to picNormal client coordinates, then
            ' clamped to 0..637 and 0..477.
            Dim pointer As Point = Me.picNormal.PointToClient(Cursor.Position)
            Me.cur_x = pointer.X
            Me.cur_y = pointer.Y
            If Me.cur_x < 0 Then
                Me.cur_x = 0
            ElseIf Me.cur_x > 637 Then
                Me.cur_x = 637
            End If
            If Me.cur_y < 0 Then
                Me.cur_y = 0
            ElseIf Me.cur_y > 477 Then
                Me.cur_y = 477
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag and moves the crosshair to the clamped release point, so a plain click also
    ''' places it.
    ''' </summary>
    Private Sub picNormal_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNormal.MouseUp
        Me.picMD = False
        Dim pointer As Point = Me.picNormal.PointToClient(Cursor.Position)
        Me.cur_x = pointer.X
        Me.cur_y = pointer.Y
        If Me.cur_x < 0 Then
            Me.cur_x = 0
        ElseIf Me.cur_x > 637 Then
            Me.cur_x = 637
        End If
        If Me.cur_y < 0 Then
            Me.cur_y = 0
        ElseIf Me.cur_y > 477 Then
            Me.cur_y = 477
        End If
    End Sub

    ''' <summary>
    ''' Pen width in pixels for the next DrawCrosshair call.
    ''' </summary>
    Private Sub TrackBar4_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar4.Scroll
        Me.cur_w = Me.TrackBar4.Value
        Me.labThick.Text = Me.cur_w & "px"
    End Sub

    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        Call OpenPreviewWindow()
    End Sub

    Private Sub StopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem.Click
        Call ClosePreviewWindow()
        Me.ScreenshotToolStripMenuItem.Enabled = False
        Me.StartToolStripMenuItem.Enabled = True
        Me.StopToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Grabs the current frame the same way Timer1_Tick does and shows it in picCapture; it is
    ''' saved as BMP only if the dialog is confirmed, and stays shown when the dialog is cancelled.
    ''' </summary>
    Private Sub ScreenshotToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScreenshotToolStripMenuItem.Click
        SendMessage(hHwnd, WM_CAP_EDIT_COPY, 0, 0)
        Dim d As System.Windows.Forms.IDataObject
        Dim oImage As System.Drawing.Image
        d = Clipboard.GetDataObject
        If d.GetDataPresent(GetType(System.Drawing.Bitmap)) Then
            oImage = d.GetData(GetType(System.Drawing.Bitmap))
            Me.picCapture.Image = oImage
            If sfdImage.ShowDialog() = Windows.Forms.DialogResult.OK Then
                oImage.Save(sfdImage.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes both the zoom view scale and the zoomed crosshair size from the next tick on.
    ''' </summary>
    Private Sub TrackBar3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar3.Scroll
        Me.zoomPercent = Me.TrackBar3.Value
        Me.ZoomBox.Text = "Zoom " & Me.zoomPercent & "%"
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Me.cur_s = Me.TrackBar1.Value
        Me.labSize.Text = Me.cur_s & "px"
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    ''' <summary>
    ''' Writes the settings as UTF-16 XML with one Setting element inside a Crosshair root; color
    ''' and shape are stored as list indices, and the attribute names must match the cases in
    ''' XMLReader.
    ''' </summary>
    Private Sub XMLWriter(ByVal fileName As String)
        ' Streamwriter für die Methode.
        Dim s As New UnicodeEncoding
        Dim xmlOutput As XmlTextWriter = New XmlTextWriter(fileName, s)
        With xmlOutput
            .Formatting = Formatting.Indented

            'Safe line indentation amount
            .Indentation = 4

            'Writes out document declaration

            .WriteStartDocument()

            'Writes out first element complete with attribute(s)
            .WriteStartElement("Crosshair")
            .WriteStartElement("Setting")
            .WriteAttributeString("Size", CStr(Me.cur_s))
            .WriteAttributeString("Height", CStr(Me.cur_e))
            .WriteAttributeString("Thickness", CStr(Me.cur_w))
            .WriteAttributeString("Color", CStr(Me.ColorBox.SelectedIndex))
            .WriteAttributeString("Shape", CStr(Me.shapeBox.SelectedIndex))
            .WriteAttributeString("Position_X", CStr(Me.cur_x))
            .WriteAttributeString("Position_Y", CStr(Me.cur_y))
            .WriteAttributeString("Zoom_Faktor", CStr(Me.zoomPercent))
            ' The first call closes Setting, the second closes the Crosshair root.
            .WriteEndElement()
            .WriteEndElement()
            'Closes the open file *IMPORTANT!*
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Scans every element and applies each attribute whose name matches a setting, then copies the
    ''' values to the track bars and labels. Values are converted implicitly to Integer, so
    ''' non-numeric text throws, and a later element with the same attribute overrides an earlier
    ''' one.
    ''' </summary>
    Private Sub XMLReader(ByVal fileName As String)
        Using reader As XmlTextReader = New XmlTextReader(fileName)
        ' With no resolver set, external resources such as a DTD named in the file are not
        ' fetched.
        reader.XmlResolver = Nothing
        ' Inhalt in der XML lesen
        With reader

            While .Read
                Select Case .NodeType
                    Case XmlNodeType.Element
                        If .AttributeCount > 0 Then
                            While .MoveToNextAttribute()
                                Select Case .Name
                                    Case "Size"
                                        Me.cur_s = .Value
                                    Case "Height"
                                        Me.cur_e = .Value
                                    Case "Thickness"
                                        Me.cur_w = .Value
                                    Case "Color"
                                        ' Setting SelectedIndex also raises
                                        ' ColorBox_SelectedIndexChanged, and an index outside the
                                        ' list range throws here.
                                        Me.ColorBox.SelectedIndex = .Value
                                        If Me.ColorBox.SelectedIndex = 0 Then
                                            Me.Cur_color = Pens.Black
                                        ElseIf Me.ColorBox.SelectedIndex = 1 Then
                                            Me.Cur_color = Pens.White
                                        ElseIf Me.ColorBox.SelectedIndex = 2 Then
                                            Me.Cur_color = Pens.Red
                                        ElseIf Me.ColorBox.SelectedIndex = 3 Then
                                            Me.Cur_color = Pens.LightGreen
                                        ElseIf Me.ColorBox.SelectedIndex = 4 Then
                                            Me.Cur_color = Pens.Blue
                                        ElseIf Me.ColorBox.SelectedIndex = 5 Then
                                            Me.Cur_color = Pens.Yellow
                                        End If
                                    Case "Shape"
                                        Me.shapeBox.SelectedIndex = .Value
                                        Me.Cur_Shape = Me.shapeBox.SelectedIndex
                                    Case "Position_X"
                                        Me.cur_x = .Value
                                    Case "Position_Y"
                                        Me.cur_y = .Value
                                    Case "Zoom_Faktor"
                                        Me.zoomPercent = .Value
                                End Select
                            End While
                        End If
                    ' All other node types are ignored.
                    Case XmlNodeType.Attribute
                    Case XmlNodeType.Text
                    Case XmlNodeType.CDATA
                    Case XmlNodeType.EntityReference
                    Case XmlNodeType.Entity
                    Case XmlNodeType.ProcessingInstruction
                    Case XmlNodeType.Comment
                End Select
            End While
            .Close()
        End With
        End Using
        ' Setting Value in code does not raise Scroll, so the labels are updated here by hand; a
        ' value outside a track bar's Minimum..Maximum throws.
        Me.TrackBar1.Value = Me.cur_s
        Me.labSize.Text = Me.cur_s & "px"
        Me.TrackBar2.Value = Me.cur_e
        Me.labHeight.Text = Me.cur_e & "%"
        Me.TrackBar4.Value = Me.cur_w
        Me.labThick.Text = Me.cur_w & "px"
        Me.TrackBar3.Value = Me.zoomPercent
        Me.ZoomBox.Text = "Zoom " & Me.zoomPercent & "%"
    End Sub

    ''' <summary>
    ''' Saves only when the dialog is confirmed; the default name is Cursor with the XML filter set
    ''' in Form1_Load.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        If sfdXML.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call XMLWriter(sfdXML.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Loads only when the dialog is confirmed; the new values are drawn from the next Timer1 tick
    ''' on.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click
        If ofdXML.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call XMLReader(ofdXML.FileName)
        End If
    End Sub


End Class
End Namespace
