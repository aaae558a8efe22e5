' Tests drive the program's default Form1 and its device picker through late binding and
' reflection, reading and setting private fields, controls and protected event raisers by name.
' The constructor sets the device list and shows Form1, which brings up the picker with Form1
' disabled. Tests then press buttons, set fields or call Form1's methods, and check fields,
' control states and drawn pixels. Dispose disposes every open form, so the next DefaultForm call
' gets a fresh instance from My.Forms. Tests run one at a time because they share these default
' forms, the environment variable and the real mouse pointer.
Imports System.IO
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test shows the program's own default Form1 (My.Forms), as My.Application does, over the
''' capture-device stand-in with the devices "Cam A" and "Cam B".
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' NonPublic reaches private fields and protected methods such as OnScroll; Static lets the
    ''' same flags find My.MyProject's shared Forms property.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' Typed Object, so every call on it is late-bound by name.
    ''' </summary>
    Private ReadOnly form As Object

    Public Sub New()
        ' Must be set before Form1 is shown, since the picker lists these names, as the first test
        ' checks.
        Environment.SetEnvironmentVariable("AVICAP_DEVICES", "Cam A;Cam B")
        form = DefaultForm("Form1")
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a snapshot first, because disposing a form removes it from OpenForms while
        ' the loop runs.
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Dispose()
        Next
    End Sub

    Private Shared Function DefaultForm(name As String) As Object
        Dim myProject = GetType(Crosshair.Form1).Assembly.GetType("My.MyProject")
        ' My.Forms creates a form on first read and again after it was disposed, which gives each
        ' test fresh forms.
        Dim forms = myProject.GetProperty("Forms", Flags).GetValue(Nothing)
        Return forms.GetType().GetProperty(name, Flags).GetValue(forms)
    End Function

    Private Shared Function Member(owner As Object, name As String) As Object
        ' A WithEvents member such as btnSelect compiles to a property over a differently named
        ' field, so lookup falls through to the property; plain fields such as cur_x are found
        ' here.
        Dim field = owner.GetType().GetField(name, Flags)
        If field IsNot Nothing Then Return field.GetValue(owner)
        Return owner.GetType().GetProperty(name, Flags).GetValue(owner)
    End Function

    Private Shared Sub SetField(owner As Object, name As String, value As Object)
        ' Plain fields only: for a WithEvents name GetField returns Nothing and this throws.
        owner.GetType().GetField(name, Flags).SetValue(owner, value)
    End Sub

    Private Shared Sub Invoke(owner As Object, name As String, ParamArray args() As Object)
        ' Found by name alone, so an overloaded name would be ambiguous.
        owner.GetType().GetMethod(name, Flags).Invoke(owner, args)
    End Sub

    Private Function Position() As Integer()
        Return {Member(form, "cur_x"), Member(form, "cur_y")}
    End Function

    ' Picks the first device and stops Timer1, which finds no frame on Mono's clipboard.
    Private Sub StartPreview()
        Member(DefaultForm("Form2"), "btnSelect").PerformClick()
        Member(form, "Timer1").Enabled = False
    End Sub

    Private Sub Click(ParamArray names() As String)
        For Each name In names
            Member(form, name).PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub DevicePickerListsTheStandInDevices()
        Dim picker = DefaultForm("Form2")
        Assert.True(picker.Visible)
        ' Order matters: items must match the list in the order given.
        Assert.Equal({"Cam A", "Cam B"}, CType(Member(picker, "lstDevices"), ListBox).Items.Cast(Of String)().ToArray())
        Assert.False(form.Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub PickingADeviceStartsThePreviewAndStopEndsIt()
        Dim picker = DefaultForm("Form2")
        ' Index 1 picks "Cam B", not the default first device.
        Member(picker, "lstDevices").SelectedIndex = 1
        Member(picker, "btnSelect").PerformClick()

        Assert.True(form.Enabled)
        Assert.True(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.True(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.False(Member(form, "StartToolStripMenuItem").Enabled)
        Assert.True(Member(form, "Timer1").Enabled)

        Member(form, "StopToolStripMenuItem").PerformClick()

        Assert.False(Member(form, "Timer1").Enabled)
        Assert.False(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.False(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub ADeviceThatDoesNotConnectLeavesStartOn()
        Dim picker = DefaultForm("Form2")
        ' A third entry with no device behind it, so opening its preview fails.
        Member(picker, "lstDevices").Items.Add("Unplugged camera")
        Member(picker, "lstDevices").SelectedIndex = 2
        Member(picker, "btnSelect").PerformClick()

        Assert.False(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.False(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub MarkSettingsAreWrittenToXmlAndReadBack()
        ' GetTempFileName creates an empty file for XMLWriter to fill.
        Dim file = Path.GetTempFileName()
        SetField(form, "cur_s", 40)
        SetField(form, "cur_e", 50)
        SetField(form, "cur_w", 3)
        ' Index 4 gives Pens.Blue and shape 1, as the asserts below read back.
        Member(form, "ColorBox").SelectedIndex = 4
        Member(form, "shapeBox").SelectedIndex = 1
        SetField(form, "cur_x", 100)
        SetField(form, "cur_y", 200)
        SetField(form, "zoomPercent", 300)
        Invoke(form, "XMLWriter", file)

        ' Disposing and reading My.Forms again gives a Form1 with its defaults, so the values
        ' checked below can only come from the file; Show runs its Load before XMLReader
        ' overwrites them.
        Dispose()
        Dim loaded = DefaultForm("Form1")
        loaded.Show()
        Invoke(loaded, "XMLReader", file)
        IO.File.Delete(file)

        Assert.Equal({40, 50, 3, 100, 200, 300}, {"cur_s", "cur_e", "cur_w", "cur_x", "cur_y", "zoomPercent"}.Select(Function(n) CInt(Member(loaded, n))).ToArray())
        ' The trackbar order pairs TrackBar4 with the thickness and TrackBar3 with the zoom.
        Assert.Equal({40, 50, 3, 300}, {"TrackBar1", "TrackBar2", "TrackBar4", "TrackBar3"}.Select(Function(n) CInt(Member(loaded, n).Value)).ToArray())
        Assert.Equal("Zoom 300%", Member(loaded, "ZoomBox").Text)
        ' Same, not Equal: the form must hold the shared Pens.Blue object itself.
        Assert.Same(Pens.Blue, Member(loaded, "Cur_color"))
        Assert.Equal(1, Member(loaded, "Cur_Shape"))
    End Sub

    <Fact>
    Public Sub ColourAndShapeChoicesSetTheMark()
        ' Red before any colour is chosen; index 3 maps to LightGreen.
        Assert.Same(Pens.Red, Member(form, "Cur_color"))
        Member(form, "ColorBox").SelectedIndex = 3
        Member(form, "shapeBox").SelectedIndex = 1

        Assert.Same(Pens.LightGreen, Member(form, "Cur_color"))
        Assert.Equal(1, Member(form, "Cur_Shape"))
    End Sub

    <Fact>
    Public Sub MarkIsDrawnAroundItsPositionAndAroundTheZoomCentre()
        SetField(form, "cur_x", 100)
        SetField(form, "cur_y", 200)
        SetField(form, "cur_s", 40)
        SetField(form, "cur_w", 3)
        SetField(form, "zoomPercent", 300)
        Member(form, "ColorBox").SelectedIndex = 4
        Member(form, "shapeBox").SelectedIndex = 1
        ' A plain frame in both views, as Timer1_Tick sets them before it draws the marks.
        Dim frame As New Bitmap(640, 480)
        Graphics.FromImage(frame).Clear(Color.White)
        Member(form, "picNormal").Image = frame
        Dim zoomFrame As New Bitmap(frame)
        Member(form, "picZoom").Image = zoomFrame

        Invoke(form, "DrawCrosshair", "normal")
        Invoke(form, "DrawCrosshair", "zoom")

        ' Points on the horizontal line, the vertical line, the rectangle's corner and inside it.
        Dim picture As Bitmap = Member(form, "picNormal").Image
        Dim zoom As Bitmap = Member(form, "picZoom").Image
        Dim marked = {Color.Blue.ToArgb(), Color.Blue.ToArgb(), Color.Blue.ToArgb(), Color.White.ToArgb()}
        ' Offsets from the mark at (100,200): 19 left on the horizontal line, 19 up on the
        ' vertical line, a rectangle corner 16 up and left, and a point inside that stays white.
        Assert.Equal(marked, {picture.GetPixel(81, 200), picture.GetPixel(100, 181), picture.GetPixel(84, 184), picture.GetPixel(92, 192)}.Select(Function(c) c.ToArgb()).ToArray())
        ' In the zoom view the mark sits at (100,100); its rectangle corner is 48 away, three
        ' times the normal view's 16 at zoomPercent 300, and the normal view's corner at (84,184)
        ' stays white.
        Assert.Equal(marked, {zoom.GetPixel(41, 100), zoom.GetPixel(100, 41), zoom.GetPixel(52, 52), zoom.GetPixel(84, 184)}.Select(Function(c) c.ToArgb()).ToArray())
        ' The frames that the marked copies replace are released.
        For Each replaced In {frame, zoomFrame}
            ' Reading Width on a disposed Bitmap throws ArgumentException, so this proves
            ' DrawCrosshair disposed each old image.
            Assert.Throws(Of ArgumentException)(Function() replaced.Width)
        Next
    End Sub

    <Fact>
    Public Sub MoveButtonsTrackBarsAndADragSetTheMark()
        StartPreview()
        Click("Button3", "Button5")
        ' Only the net position after each group of presses is checked.
        Assert.Equal({319, 239}, Position())
        Click("Button7", "Button4", "Button6")
        Assert.Equal({321, 241}, Position())

        For Each bar In {"TrackBar1", "TrackBar2", "TrackBar4", "TrackBar3"}.Zip({50, 40, 4, 300}, Function(n, v) Tuple.Create(Member(form, n), v))
            bar.Item1.Value = bar.Item2
            ' Setting Value alone raises no Scroll event, so OnScroll raises it as a user's drag
            ' would.
            Invoke(bar.Item1, "OnScroll", EventArgs.Empty)
        Next
        Assert.Equal({50, 40, 4, 300}, {"cur_s", "cur_e", "cur_w", "zoomPercent"}.Select(Function(n) CInt(Member(form, n))).ToArray())
        ' Label formats: size in px, height in percent, thickness in px, zoom as "Zoom n%".
        Assert.Equal({"50px", "40%", "4px", "Zoom 300%"}, {"labSize", "labHeight", "labThick", "ZoomBox"}.Select(Function(n) CStr(Member(form, n).Text)).ToArray())

        ' The handlers read the pointer's own position; only a held button lets a move set it.
        Dim pic As PictureBox = Member(form, "picNormal")
        ' Its X and Y are 0, so only the pointer position can supply (50,60).
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        Cursor.Position = pic.PointToScreen(New Point(50, 60))
        Invoke(pic, "OnMouseMove", args)
        ' Without a held button the move leaves the mark at (321,241).
        Assert.Equal({321, 241}, Position())
        Invoke(pic, "OnMouseDown", args)
        Invoke(pic, "OnMouseMove", args)
        Assert.Equal({50, 60}, Position())
        Cursor.Position = pic.PointToScreen(New Point(-10, -10))
        Invoke(pic, "OnMouseMove", args)
        ' A point off the top-left is clamped to (0,0).
        Assert.Equal({0, 0}, Position())
        Cursor.Position = pic.PointToScreen(New Point(700, 500))
        Invoke(pic, "OnMouseUp", args)
        ' Release also sets the position, clamped to (637,477) inside the 640×480 frame.
        Assert.Equal({637, 477}, Position())
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramInfo()
        StartPreview()
        Click("AboutToolStripMenuItem")

        Dim about = DefaultForm("AboutBox1")
        Assert.True(about.Visible)
        ' The version comes from the test assembly's build of the program, here 1.0.0.0.
        Assert.Equal("Version 1.0.0.0", Member(about, "LabelVersion").Text)
        Member(about, "OKButton").PerformClick()
        ' OK closes the dialog, so it is no longer visible.
        Assert.False(about.Visible)
    End Sub
End Class
