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

    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Private ReadOnly form As Object

    Public Sub New()
        Environment.SetEnvironmentVariable("AVICAP_DEVICES", "Cam A;Cam B")
        form = DefaultForm("Form1")
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each openForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            openForm.Dispose()
        Next
    End Sub

    Private Shared Function DefaultForm(name As String) As Object
        Dim myProject = GetType(Crosshair.Form1).Assembly.GetType("My.MyProject")
        Dim forms = myProject.GetProperty("Forms", Flags).GetValue(Nothing)
        Return forms.GetType().GetProperty(name, Flags).GetValue(forms)
    End Function

    Private Shared Function Member(owner As Object, name As String) As Object
        Dim field = owner.GetType().GetField(name, Flags)
        If field IsNot Nothing Then Return field.GetValue(owner)
        Return owner.GetType().GetProperty(name, Flags).GetValue(owner)
    End Function

    Private Shared Sub SetField(owner As Object, name As String, value As Object)
        owner.GetType().GetField(name, Flags).SetValue(owner, value)
    End Sub

    Private Shared Sub Invoke(owner As Object, name As String, ParamArray args() As Object)
        owner.GetType().GetMethod(name, Flags).Invoke(owner, args)
    End Sub

    <Fact>
    Public Sub DevicePickerListsTheStandInDevices()
        Dim picker = DefaultForm("Form2")
        Assert.True(picker.Visible)
        Assert.Equal({"Cam A", "Cam B"}, CType(Member(picker, "lstDevices"), ListBox).Items.Cast(Of String)().ToArray())
        Assert.False(form.Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub PickingADeviceStartsThePreviewAndStopEndsIt()
        Dim picker = DefaultForm("Form2")
        Member(picker, "lstDevices").SelectedIndex = 1
        Member(picker, "btnSelect").PerformClick()

        Assert.True(form.Enabled)
        Assert.True(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.True(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.False(Member(form, "StartToolStripMenuItem").Enabled)
        Member(form, "Timer1").Enabled = False

        Member(form, "StopToolStripMenuItem").PerformClick()

        Assert.False(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.False(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub ADeviceThatDoesNotConnectLeavesStartOn()
        Dim picker = DefaultForm("Form2")
        Member(picker, "lstDevices").Items.Add("Unplugged camera")
        Member(picker, "lstDevices").SelectedIndex = 2
        Member(picker, "btnSelect").PerformClick()

        Assert.False(Member(form, "StopToolStripMenuItem").Enabled)
        Assert.False(Member(form, "ScreenshotToolStripMenuItem").Enabled)
        Assert.True(Member(form, "StartToolStripMenuItem").Enabled)
    End Sub

    <Fact>
    Public Sub MarkSettingsAreWrittenToXmlAndReadBack()
        Dim file = Path.GetTempFileName()
        SetField(form, "cur_s", 40)
        SetField(form, "cur_e", 50)
        SetField(form, "cur_w", 3)
        Member(form, "ColorBox").SelectedIndex = 4
        Member(form, "shapeBox").SelectedIndex = 1
        SetField(form, "cur_x", 100)
        SetField(form, "cur_y", 200)
        SetField(form, "zoomPercent", 300)
        Invoke(form, "XMLWriter", file)

        Dispose()
        Dim loaded = DefaultForm("Form1")
        loaded.Show()
        Invoke(loaded, "XMLReader", file)
        IO.File.Delete(file)

        Assert.Equal({40, 50, 3, 100, 200, 300}, {"cur_s", "cur_e", "cur_w", "cur_x", "cur_y", "zoomPercent"}.Select(Function(n) CInt(Member(loaded, n))).ToArray())
        Assert.Equal({40, 50, 3, 300}, {"TrackBar1", "TrackBar2", "TrackBar4", "TrackBar3"}.Select(Function(n) CInt(Member(loaded, n).Value)).ToArray())
        Assert.Equal("Zoom 300%", Member(loaded, "ZoomBox").Text)
        Assert.Same(Pens.Blue, Member(loaded, "Cur_color"))
        Assert.Equal(1, Member(loaded, "Cur_Shape"))
    End Sub

    <Fact>
    Public Sub ColourAndShapeChoicesSetTheMark()
        Assert.Same(Pens.Red, Member(form, "Cur_color"))
        Member(form, "ColorBox").SelectedIndex = 3
        Member(form, "shapeBox").SelectedIndex = 1

        Assert.Same(Pens.LightGreen, Member(form, "Cur_color"))
        Assert.Equal(1, Member(form, "Cur_Shape"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramInfo()
        Member(DefaultForm("Form2"), "btnSelect").PerformClick()
        Member(form, "Timer1").Enabled = False
        Member(form, "AboutToolStripMenuItem").PerformClick()

        Dim about = DefaultForm("AboutBox1")
        Assert.True(about.Visible)
        Assert.Equal("Version 1.0.0.0", Member(about, "LabelVersion").Text)
        Member(about, "OKButton").PerformClick()
        Assert.False(about.Visible)
    End Sub
End Class
