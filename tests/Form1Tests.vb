Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Reflection
Imports Xunit

' Needs DISPLAY set to a running Xvfb. The tests share Form1's default instance and the settings
' file beside the test host, as the program does, so they are kept in one class, which runs them
' one at a time.
Public Class Form1Tests

    ''' <summary>
    ''' Form1's default instance, shown so that Form1_Load has run, as when the program starts.
    ''' </summary>
    Private Shared Function ShownForm1() As Form1
        Dim f As Form1 = Global.TeldeDor.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared ReadOnly IniFile As String = Path.Combine(Application.StartupPath, "TeldeDor_INI.txt")

    ''' <summary>
    ''' The value that the settings file holds for a name.
    ''' </summary>
    Private Shared Function Saved(ByVal name As String) As String
        Dim line As String = File.ReadAllLines(IniFile).First(Function(l) l.StartsWith(name & "="))
        Return line.Substring(name.Length + 1).Trim()
    End Function

    ''' <summary>
    ''' Calls a control's protected event method, as the mouse or the keyboard does.
    ''' </summary>
    Private Shared Sub Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

    '---the start and the settings file------------------------------------------------------------
    <Fact>
    Public Sub Start_SetsTitleIconAndSelectsAVoice()
        Dim f As Form1 = ShownForm1()
        Assert.Equal(AppTitleAndVersion(), f.Text)
        Assert.NotNull(f.Icon)
        Assert.NotEqual(0, f.list_TTSVoices.Items.Count)
        Assert.True(f.GetVoiceIndex() >= 0)
    End Sub

    <Fact>
    Public Sub SaveThenLoad_RestoresBoundsVoiceSlotSpeedAndVolume()
        Dim f As Form1 = ShownForm1()
        Dim bounds As New Rectangle(60, 70, 700, 260)
        f.Bounds = bounds
        f.SetVoiceIndex(2)
        f.txt_SlotTextInput.Text = "12"
        f.tbar_Speed.Value = -3
        f.tbar_Volume.Value = 40
        Save_INI()
        ' Each change below saves too, so the saved file is put back before it is loaded.
        Dim text As String = File.ReadAllText(IniFile)
        f.Bounds = New Rectangle(10, 10, 720, 280)
        f.SetVoiceIndex(0)
        f.txt_SlotTextInput.Text = "1"
        f.tbar_Speed.Value = 5
        f.tbar_Volume.Value = 90
        File.WriteAllText(IniFile, text)
        Load_INI()
        Assert.Equal(bounds, f.Bounds)
        Assert.Equal(2, f.GetVoiceIndex())
        Assert.Equal(12, InputSlot)
        Assert.Equal(-3, f.tbar_Speed.Value)
        Assert.Equal(40, f.tbar_Volume.Value)
    End Sub

    <Fact>
    Public Sub Load_IgnoresLinesWithoutEqualsAndUnknownNames()
        Dim f As Form1 = ShownForm1()
        f.tbar_Volume.Value = 60
        f.txt_SlotTextInput.Text = "5"
        Dim bounds As Rectangle = f.Bounds
        File.WriteAllLines(IniFile, {"a line without a sign", "TTS_Unknown=  9", "TTS_Speed=   4"})
        Load_INI()
        Assert.Equal(4, f.tbar_Speed.Value)
        Assert.Equal(60, f.tbar_Volume.Value)
        Assert.Equal("5", f.txt_SlotTextInput.Text)
        Assert.Equal(bounds, f.Bounds)
    End Sub

    <Fact>
    Public Sub Load_ReturnsWhenTheFileCannotBeOpened()
        ' Held without sharing, the settings file exists but cannot be opened. Load_INI runs on a
        ' thread of its own, so that a hang fails the test. That thread builds a Form1 default
        ' instance of its own, so saving is off, as at start, or that Form1 would try to save.
        Dim enabled As Boolean = EventsAreEnabled
        EventsAreEnabled = False
        Try
            Using File.Open(IniFile, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                Dim load As New Threading.Thread(AddressOf Load_INI) With {.IsBackground = True}
                load.Start()
                Assert.True(load.Join(10000))
            End Using
        Finally
            EventsAreEnabled = enabled
        End Try
    End Sub

    <Fact>
    Public Sub LimitFormPosition_PullsAFormOffEveryScreenBackInside()
        For Each place As Point In {New Point(-5000, -5000), New Point(5000, 5000)}
            Using frm As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(place, New Size(300, 200))}
                LimitFormPosition(frm)
                Assert.Contains(Screen.AllScreens, Function(s) s.WorkingArea.IntersectsWith(frm.Bounds))
            End Using
        Next
    End Sub

    '---the sliders----------------------------------------------------------------------------
    <Fact>
    Public Sub Sliders_SetSpeechRateAndVolumeAndSaveThem()
        Dim f As Form1 = ShownForm1()
        f.tbar_Speed.Value = 7
        f.tbar_Volume.Value = 25
        Assert.Equal(7, Synth.Rate)
        Assert.Equal(25, Synth.Volume)
        Assert.Equal("7", Saved("TTS_Speed"))
        Assert.Equal("25", Saved("TTS_Volume"))
    End Sub

    <Fact>
    Public Sub TrackBar_ClampsFiresOnlyOnChangeAndMapsTheMouse()
        Dim bar As New MyTrackBar With {.Size = New Size(159, 29), .Minimum = -10, .Maximum = 10, .DefaultValue = 3}
        Dim changes As Integer = 0
        AddHandler bar.ValueChanged, Sub() changes += 1
        bar.Value = 50
        Assert.Equal(10, bar.Value)
        bar.Value = 10
        Assert.Equal(1, changes)
        bar.Value = -50
        Assert.Equal(-10, bar.Value)
        Raise(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width, 10, 0))
        Assert.Equal(10, bar.Value)
        Raise(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 10, 0))
        Assert.Equal(-10, bar.Value)
        Raise(bar, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(3, bar.Value)
        ' With Logaritmicity 2 the middle of the track gives a quarter of the range.
        bar.Minimum = 0 : bar.Maximum = 100 : bar.Logaritmicity = 2
        Raise(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.Width \ 2, 10, 0))
        Assert.Equal(25, bar.Value)
    End Sub

    '---the slot box---------------------------------------------------------------------------
    <Fact>
    Public Sub SlotBox_SetsInputSlotAndIsSaved()
        Dim f As Form1 = ShownForm1()
        f.txt_SlotTextInput.Text = "23"
        Assert.Equal(23, InputSlot)
        Save_INI()
        Assert.Equal("23", Saved("SlotTextInput"))
    End Sub

    <Fact>
    Public Sub TextBox_ArrowsStepWithinLimitsAndRoundingStepRounds()
        Dim box As New MyTextBox With {.MinValue = 1, .MaxValue = 3, .ArrowsIncrement = 1, .NumericValue = 2}
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.Equal("3", box.Text)
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.Equal(3.0, box.NumericValue)
        For i As Integer = 1 To 3
            Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Down))
        Next
        Assert.Equal(1.0, box.NumericValue)
        box.RoundingStep = 0.5
        box.NumericValue = 1.3
        Assert.Equal("1.5", box.Text)
    End Sub

    '---the voices-----------------------------------------------------------------------------
    <Fact>
    Public Sub Voices_ListsEspeakVoicesAndChoosingOneSetsAndSavesIt()
        Dim f As Form1 = ShownForm1()
        Dim names As List(Of String) = f.list_TTSVoices.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
        Assert.Contains("English_(America)", names)
        Dim index As Integer = If(f.GetVoiceIndex() = 1, 2, 1)
        f.SetVoiceIndex(index)
        Assert.Equal(names(index), Synth.Voice.Name)
        Assert.Equal(CStr(index), Saved("TTS_VoiceIndex"))
        f.Close()
        Assert.True(f.IsDisposed)
        ' As after the program ends, the next Form1 is built with saving off until its Form1_Load.
        EventsAreEnabled = False
    End Sub

    '---the slots------------------------------------------------------------------------------
    <Fact>
    Public Sub Slot_SpeaksEachNewValueOnceAndNothingOnASlotChange()
        Using map As MemoryMappedFile = MemoryMappedFile.CreateFromFile(Path.Combine(Path.GetTempPath, "Slots"), FileMode.OpenOrCreate, Nothing, 4000),
              slots As MemoryMappedViewAccessor = map.CreateViewAccessor()
            Dim f As Form1 = ShownForm1()
            Dim spoken As New StringWriter
            Dim stdout As TextWriter = Console.Out
            Console.SetOut(spoken)
            Try
                slots.Write(4 * 7, 0.0F)
                f.txt_SlotTextInput.Text = "7"
                InitOldValue()
                slots.Write(4 * 7, 12.5F)
                TestSlot()
                TestSlot()
                slots.Write(4 * 8, 99.0F)
                f.txt_SlotTextInput.Text = "8"
                TestSlot()
                Dim lines As Func(Of String()) = Function() spoken.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Assert.StartsWith("Speaking ""12.5""", Assert.Single(lines()))
                slots.Write(4 * 8, 100.0F)
                TestSlot()
                Assert.StartsWith("Speaking ""100""", lines()(1))
            Finally
                Console.SetOut(stdout)
            End Try
        End Using
    End Sub

End Class
