' Fills the voice list, selects the first voice as a default, then restores saved settings before
' enabling events and starting a 10 ms timer that calls TestSlot on each tick. Voice selection and
' trackbar changes pass their values to the TTS_ routines, and they save the settings file only
' once EventsAreEnabled is true. Closing the form saves the settings, then calls
' CloseAllSpeechObjects.
Imports System.Windows.Forms


Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = AppTitleAndVersion()
        ' The first voice is selected before Load_INI so a default exists when no file or saved
        ' index is found. EventsAreEnabled stays false until after the explicit SetVoice and
        ' SetSpeedAndVolume calls, so the control changes made while restoring values do not
        ' rewrite the file midway.
        Call FillVoiceList()
        SetVoiceIndex(0)
        Call Load_INI()
        InitOldValue()
        SetVoice()
        SetSpeedAndVolume()
        EventsAreEnabled = True
        lbl_InstalledVoices.Select()
        ' Ticks every 10 ms, although WinForms timer resolution is coarser in practice.
        Timer1.Interval = 10
        Timer1.Start()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Call Save_INI()
        Call CloseAllSpeechObjects()
    End Sub

    Private Sub Form1_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move
        Call LimitFormPosition(Me)
    End Sub

    Private Sub FillVoiceList()
        Call ListInstalledVoiceNames(list_TTSVoices)
    End Sub

    Private Sub list_TTSVoices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles list_TTSVoices.SelectedIndexChanged
        SetListViewSelectedColors(list_TTSVoices)
        ' Colours are updated before the event check, so the highlight also follows selections
        ' made during loading.
        If Not EventsAreEnabled Then Return
        SetVoice()
    End Sub

    Friend Sub SetVoiceIndex(ByVal index As Integer)
        list_TTSVoices.SelectedItems.Clear()
        ' Out-of-range indexes are clamped to the last item: with 5 items, index 9 selects item 4.
        ' An empty list or a negative index selects nothing.
        If index >= list_TTSVoices.Items.Count Then index = list_TTSVoices.Items.Count - 1
        If index >= 0 Then list_TTSVoices.Items(index).Selected = True

    End Sub
    Friend Function GetVoiceIndex() As Integer
        If list_TTSVoices.SelectedIndices.Count = 0 Then
            Return -1
        Else
            Return list_TTSVoices.SelectedIndices(0)
        End If
    End Function

    Private Sub SetListViewSelectedColors(ByRef lv As ListView)
        ' Hiding the built-in highlight when unfocused leaves the yellow back colour as the
        ' visible selection mark.
        lv.HideSelection = True
        For i As Integer = 0 To lv.Items.Count - 1
            If Not lv.Items(i).Selected Then
                lv.Items(i).BackColor = Color.White
                lv.Items(i).ForeColor = Color.Black
            Else
                lv.Items(i).BackColor = Color.Yellow
                lv.Items(i).ForeColor = Color.Black
            End If
        Next i
    End Sub

    Friend Sub SetVoice()
        If list_TTSVoices.SelectedItems.Count > 0 Then
            TTS_SetVoice(list_TTSVoices.SelectedItems(0).Text)
        End If
        ' The voice is applied even while events are disabled; only saving waits until loading has
        ' finished.
        If Not EventsAreEnabled Then Return
        Save_INI()
    End Sub

    Friend Sub SetSpeedAndVolume()
        If list_TTSVoices.SelectedItems.Count > 0 Then
            TTS_SetSpeed(tbar_Speed.Value)
            TTS_SetVolume(tbar_Volume.Value)
        End If
        If Not EventsAreEnabled Then Return
        Save_INI()
    End Sub

    Private Sub tbar_Speed_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbar_Speed.ValueChanged
        SetSpeedAndVolume()
    End Sub

    Private Sub tbar_Volume_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbar_Volume.ValueChanged
        SetSpeedAndVolume()
    End Sub

    Private Sub txt_SlotTextInput_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_SlotTextInput.TextChanged
        ' Val reads only the leading number, so "12abc" gives 12 and empty text gives 0. CInt then
        ' rounds, so "3.6" becomes 4.
        InputSlot = CInt(Val(txt_SlotTextInput.Text))
        Call InitOldValue()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Call TestSlot()
    End Sub
End Class
