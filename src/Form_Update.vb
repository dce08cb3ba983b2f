' Shows the installed and offered versions with changelog text downloaded from Dialog_Release, and
' on accept sets the shared Dialog_Make_Update flag before closing.
Imports System.Net

Public Class Form_Update
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Set before Close so the caller sees acceptance once the dialog returns; Button2 closes
        ' without touching it.
        Dialog_Make_Update = True
        Me.Close()
    End Sub

    Private Sub Form_Update_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Versionsinfos anzeigen
        Dim s As String = ""

        ' Without the changelog (offline, or an error from the server) the box stays empty.
        Try
            Using client = New WebClient()
                s = client.DownloadString(Dialog_Release)
            End Using
        Catch ex As WebException
        End Try
        ' Collapsing to LF first keeps existing CRLF from becoming CR CR LF, so "a\r\nb\nc" ends
        ' as "a\r\nb\r\nc".
        s = s.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        TextBox1.Text = s
        TextBox1.SelectionLength = 0
        TextBox1.SelectionStart = 0
        Label_installed_version.Text = Dialog_Old_version
        Label_new_Version.Text = Dialog_New_version
    End Sub
End Class
