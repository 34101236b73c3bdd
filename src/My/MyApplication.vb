Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Runs in the already running instance when the program is launched again, warning the
        ''' user instead of opening a second window.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            MessageBox.Show("既に起動しています", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MainForm.Focus()      'ダイアログを閉じた後、キー入力をフォームに戻す
        End Sub

    End Class

End Namespace
