''' <summary>
''' Edits the program's shared user settings. Load copies them into the controls, OK copies the
''' controls back and saves them through Save_Usersettings, and Abbrechen closes without touching
''' them or the file.
''' </summary>
Public Class Settings

    Private Sub Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shows the current user settings.
        NumericUpDown_Scroll_Speed.Value = Scroll_Speed
        CheckBox_Scroll_Left.Checked = scroll_left
        CheckBox_Autostart.Checked = Autostart_Stream
        CheckBox_Always_Top.Checked = Always_Top
        CheckBox_Notification.Checked = Benachrichtigung_Change_Titel
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Stored and saved; Form1 applies them at the next start.
        Scroll_Speed = CInt(NumericUpDown_Scroll_Speed.Value)
        scroll_left = CheckBox_Scroll_Left.Checked
        Autostart_Stream = CheckBox_Autostart.Checked
        Always_Top = CheckBox_Always_Top.Checked
        Benachrichtigung_Change_Titel = CheckBox_Notification.Checked
        ' Runs only after all five values are assigned, so the save holds the whole new set;
        ' Abbrechen never reaches it.
        Save_Usersettings()
        Me.Close()
    End Sub

    Private Sub Button_Abbrechen_Click(sender As Object, e As EventArgs) Handles Button_Abbrechen.Click
        Me.Close()
    End Sub
End Class
