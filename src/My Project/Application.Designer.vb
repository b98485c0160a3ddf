Namespace My

    Partial Friend Class MyApplication

        ' Starts the program with Form1's default instance, the one that Module_SaveLoad reads
        ' and writes as Form1.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TeldeDor.Form1
        End Sub

    End Class

End Namespace
