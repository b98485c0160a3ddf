' Builds the window title, keeps a form within the combined working area of all screens, and
' persists form geometry and TTS settings as "Name=  value" lines in a text file beside the
' executable. Save_INI reads the values directly from Form1's controls. Load_INI parses each line
' by name and writes the values back into those controls, then clamps the form position.
' EventsAreEnabled is the shared flag that Form1 checks before saving.
Option Explicit On

Imports System
Imports System.Math
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing

Module Module_SaveLoad

    Friend EventsAreEnabled As Boolean
    Friend GCI As System.Globalization.CultureInfo

    '---app title including version-------------------------------
    Friend Function AppTitleAndVersion(Optional ByVal Title As String = "") As String
        If Title = "" Then Title = Replace(My.Application.Info.AssemblyName, "_", " ")
        Dim VV() As String = Split(My.Application.Info.Version.ToString, ".")
        Dim s As String = Title & " - V" & VV(0) & "." & VV(1)
        If VV(2) <> "0" Then s &= "." & VV(2)
        If VV(3) <> "0" Then s &= "." & VV(3)
        Return s
    End Function

    '---form position give a minimum margin of visibility----------------------
    Friend Sub LimitFormPosition(ByVal f As Form)
        ' Maximized or minimized windows are left alone; only a normal window is clamped.
        If f.WindowState <> FormWindowState.Normal Then Exit Sub
        Call GetMaxScreenBounds()
        Call EnsureFormVisible(f)
    End Sub
    ''' <summary>
    ''' Bounding rectangle that is recomputed on each clamp, so screens added or removed while the
    ''' program runs are taken into account.
    ''' </summary>
    Dim SB As Rectangle
    Private Sub GetMaxScreenBounds()
        SB = New Rectangle
        For Each scr As Screen In Screen.AllScreens
            SB = Rectangle.Union(SB, scr.WorkingArea)
        Next

    End Sub
    Private Sub EnsureFormVisible(ByVal frm As Form)
        With frm
            ' The size is capped to the screen bounds with a floor of 32x24. Each edge may then go
            ' partly off-screen, but not too far. The left edge stays at least 50 px from the
            ' right bound, and the top stays at least 100 px above the bottom. At least 150 px of
            ' the form remains right of the left bound: with Width 400 and Left -500, Left becomes
            ' -250.
            .Width = Min(.Width, SB.Width)
            .Height = Min(.Height, SB.Height)
            .Width = Max(.Width, 32)
            .Height = Max(.Height, 24)
            .Left = Min(.Left, SB.Right - 50)
            .Top = Min(.Top, SB.Bottom - 100)
            .Left = Max(.Left, SB.Left + 150 - .Width)
            .Top = Max(.Top, SB.Top - 10)
        End With

    End Sub

    Friend Function GetFormRectangle(ByVal frm As Form) As Rectangle
        Dim r As Rectangle
        ' RestoreBounds makes a maximized form save its normal size and position instead of the
        ' full-screen rectangle.
        If frm.WindowState = FormWindowState.Normal Then
            r = frm.Bounds
        Else
            r = frm.RestoreBounds
        End If
        Return r
    End Function

    '---------------------------------------------------------------------
    Private Function TabString(ByVal Name As String, Optional ByVal Value As Double = Double.NaN, Optional ByVal fmt As String = "") As String
        ' Pads after "=" so the values line up in a column: "Form1_Top" (9 chars) gets 13 spaces.
        ' Names of 22 chars or more get no padding.
        Dim L As Integer = Max(0, 22 - Name.Length)
        ' A NaN default writes the name alone, with no "=". This is used for blank and heading
        ' lines.
        If Double.IsNaN(Value) Then
            Return Name
        Else
            ' Integer arguments such as the form coordinates and the trackbar values resolve to
            ' this Double overload and are formatted with GCI.
            Return Name & "=" & StrDup(L, " ") & Value.ToString(fmt, GCI)
        End If
    End Function
    Private Function TabString(ByVal Name As String, ByVal Value As Boolean) As String
        Dim L As Integer = Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(L, " ") & Value.ToString()
    End Function
    Private Function TabString(ByVal Name As String, ByVal Value As String) As String
        Dim L As Integer = Max(0, 22 - Name.Length)
        Return Name & "=" & StrDup(L, " ") & Value
    End Function
    Private Function Val_Double(ByVal l As String) As Double
        ' Val accepts only a period as the decimal mark, so "1,5" is turned into "1.5" first.
        Return Val(l.Replace(",", "."))
    End Function
    Friend Function Val_Int(ByVal l As String) As Integer
        Return CInt(Val(l))
    End Function

    ''' <summary>
    ''' Takes s by reference and leaves only the value in it: "TTS_Speed=   5" returns "TTS_Speed"
    ''' and sets s to "5". A line without "=" becomes the name and leaves s empty, so heading lines
    ''' match no case in Load_INI.
    ''' </summary>
    Private Function ExtractParamName(ByRef s As String) As String
        Dim i As Integer = InStr(s, "=")
        If i > 0 Then
            Dim ParamName As String = Trim(Left(s, i - 1))
            s = Trim(Mid(s, i + 1))
            Return ParamName
        Else
            Dim ParamName As String = Trim(s)
            s = ""
            Return ParamName
        End If
    End Function

    '-----------------------------------------------
    Private Function AssemblyName() As String
        Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
    End Function

    '******************************************************************************************
    ' Saves Params to INI file
    '******************************************************************************************************************
    Friend Sub Save_INI()
        ' The settings are written to a temp file first and then copied over the real file. Any
        ' exception is swallowed by the empty Catch, so a failure before the copy leaves the
        ' previous file in place.
        Dim PathAndFileName As String = Pribevel.PlatformAdjustedFileName(Application.StartupPath & "\" & AssemblyName() & "_INI.txt", "")
        Dim PathAndFileNameTmp As String = Pribevel.PlatformAdjustedFileName(Application.StartupPath & "\" & AssemblyName() & "_IniTemp.txt", "")
        Dim f As System.IO.StreamWriter = Nothing
        Try
            f = File.CreateText(PathAndFileNameTmp)

            f.WriteLine(" Program Params")
            f.WriteLine("===========================================")
            With GetFormRectangle(Form1)
                f.WriteLine(TabString("Form1_Top", .Top))
                f.WriteLine(TabString("Form1_Left", .Left))
                f.WriteLine(TabString("Form1_Width", .Width))
                f.WriteLine(TabString("Form1_Height", .Height))
            End With
            ' Stored as an integer so Load_INI can cast it back with CType.
            f.WriteLine(TabString("Form1_WindowState", CInt(Form1.WindowState)))

            f.WriteLine(TabString(""))
            f.WriteLine(TabString(" TTS Params"))
            f.WriteLine("===========================================")
            ' Stores -1 when nothing is selected; on load, SetVoiceIndex(-1) then selects nothing.
            f.WriteLine(TabString("TTS_VoiceIndex", Form1.GetVoiceIndex))
            f.WriteLine(TabString("SlotTextInput", Form1.txt_SlotTextInput.Text.Trim))
            f.WriteLine(TabString("TTS_Speed", Form1.tbar_Speed.Value))
            f.WriteLine(TabString("TTS_Volume", Form1.tbar_Volume.Value))

            f.Close()
            My.Computer.FileSystem.CopyFile(PathAndFileNameTmp, PathAndFileName, True)
            My.Computer.FileSystem.DeleteFile(PathAndFileNameTmp)

        Catch
        End Try

    End Sub

    '======================================================================================================================
    ' Loads the INI file
    '======================================================================================================================
    Friend Sub Load_INI()
        ' Any failing line is skipped and reading continues, for example a saved trackbar value
        ' outside the current Minimum and Maximum.
        On Error Resume Next
        Dim PathAndFileName As String = Application.StartupPath & "\" & AssemblyName() & "_INI.txt"
        If My.Computer.FileSystem.FileExists(PathAndFileName) Then
            Dim f As StreamReader = File.OpenText(PathAndFileName)
            Do While f IsNot Nothing AndAlso Not f.EndOfStream
                Dim l As String = f.ReadLine
                Select Case ExtractParamName(l)

                    Case "Form1_Top" : Form1.Top = Val_Int(l)
                    Case "Form1_Left" : Form1.Left = Val_Int(l)
                    Case "Form1_Width" : Form1.Width = Val_Int(l)
                    Case "Form1_Height" : Form1.Height = Val_Int(l)
                    Case "Form1_WindowState" : Form1.WindowState = CType(Val_Int(l), FormWindowState)
                    Case "TTS_VoiceIndex" : Form1.SetVoiceIndex(Val_Int(l))
                    Case "SlotTextInput" : Form1.txt_SlotTextInput.Text = l.Trim
                    Case "TTS_Speed" : Form1.tbar_Speed.Value = Val_Int(l)
                    Case "TTS_Volume" : Form1.tbar_Volume.Value = Val_Int(l)

                End Select
            Loop
            f.Close()
        End If
        ' Runs even when no file exists, so the designer position is clamped as well.
        LimitFormPosition(Form1)
    End Sub

End Module
