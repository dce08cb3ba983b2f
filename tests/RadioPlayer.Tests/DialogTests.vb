Imports RadioPlayer

''' <summary>
''' The tray menu's dialogs, the update dialog and the ticker.
''' </summary>
Public Class DialogTests
    Inherits Test_Base

    <Fact>
    Public Sub Settings_OK_saves_the_chosen_values_and_Abbrechen_leaves_the_file_alone()
        Dim player As Form1 = New_Player()
        ' A known value is set before opening, so shown_speed proves that Settings_Load put the
        ' shared setting into the control.
        Module_User_Ssettings.Scroll_Speed = 10
        Dim shown_speed As Decimal = 0
        ' The handler gets the opened dialog. It records what Load showed, changes all five
        ' controls and clicks OK, whose handler stores and saves them.
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                Dim settings As Settings = CType(dialog, Settings)
                                                shown_speed = settings.NumericUpDown_Scroll_Speed.Value
                                                settings.NumericUpDown_Scroll_Speed.Value = 25
                                                settings.CheckBox_Scroll_Left.Checked = True
                                                settings.CheckBox_Autostart.Checked = True
                                                settings.CheckBox_Always_Top.Checked = True
                                                settings.CheckBox_Notification.Checked = True
                                                settings.Button_OK.PerformClick()
                                            End Sub)
            Raise(player, "Menu_Item_Settings_Click")
        End Using
        Assert.Equal(10D, shown_speed)
        ' The in-memory values are scrambled first, so the asserts below can pass only if
        ' Load_Usersettings brings back what OK saved.
        Module_User_Ssettings.Scroll_Speed = 1
        Module_User_Ssettings.scroll_left = False
        Module_User_Ssettings.Autostart_Stream = False
        Module_User_Ssettings.Always_Top = False
        Module_User_Ssettings.Benachrichtigung_Change_Titel = False
        Module_User_Ssettings.Load_Usersettings()
        Assert.Equal(25, Module_User_Ssettings.Scroll_Speed)
        Assert.True(Module_User_Ssettings.scroll_left AndAlso Module_User_Ssettings.Autostart_Stream AndAlso
                    Module_User_Ssettings.Always_Top AndAlso Module_User_Ssettings.Benachrichtigung_Change_Titel)

        ' The saved text is the baseline. Abbrechen must leave the file byte for byte as it was,
        ' and the shared speed must stay 25 although the control showed 3.
        Dim saved As String = File.ReadAllText(Settings_File)
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                Dim settings As Settings = CType(dialog, Settings)
                                                settings.NumericUpDown_Scroll_Speed.Value = 3
                                                settings.CheckBox_Autostart.Checked = False
                                                settings.Button_Abbrechen.PerformClick()
                                            End Sub)
            Raise(player, "Menu_Item_Settings_Click")
        End Using
        Assert.Equal(saved, File.ReadAllText(Settings_File))
        Assert.Equal(25, Module_User_Ssettings.Scroll_Speed)

        ' Removes the written file and clears Autostart_Stream and Always_Top, which OK set to
        ' True above; scroll_left and the notification flag keep the values Load read.
        File.Delete(Settings_File)
        Module_User_Ssettings.Autostart_Stream = False
        Module_User_Ssettings.Always_Top = False
        player.Dispose()
    End Sub

    <Fact>
    Public Sub About_shows_the_program_name_and_version()
        Dim player As Form1 = New_Player()
        Dim shown As String = ""
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                Dim about As AboutBox1 = CType(dialog, AboutBox1)
                                                shown = about.Label_Product.Text & " " & about.Label_Version.Text
                                                about.Button_OK.PerformClick()
                                            End Sub)
            Raise(player, "Menu_Item_About_Click")
        End Using
        ' AboutBox1 joins the product name with "Version " and the assembly version, so this
        ' expects product StreamPlayer and version 1.0.0.0.
        Assert.Equal("StreamPlayer Version 1.0.0.0", shown)
        player.Dispose()
    End Sub

    <Fact>
    Public Sub The_update_check_posts_the_notification_and_shows_a_newer_version_with_its_changelog()
        Dim server As StationServer.StationServer = Stations()
        Dim notifications As Integer = server.Notifications.Count
        Dim host As String = Update_Module.Update_URL
        Dim shown As New List(Of String)
        ' UPDATE_URL is set to the local StationServer's address; after the check it is cleared
        ' and Update_URL is put back.
        Environment.SetEnvironmentVariable("UPDATE_URL", "http://127.0.0.1:8765")
        As_The_Program_Thread()
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                Dim update As Form_Update = CType(dialog, Form_Update)
                                                shown.Add(update.Label_installed_version.Text & " " & update.Label_new_Version.Text & " " & update.TextBox1.Text)
                                                update.Button2.PerformClick()
                                            End Sub)
            Update_Module.Check_Update()
            ' Polls until the handler has recorded one dialog, with 10 as the limit given to
            ' Wait_For.
            Wait_For(Function() shown.Count > 0, 10)
        End Using
        Environment.SetEnvironmentVariable("UPDATE_URL", Nothing)
        Update_Module.Update_URL = host

        Assert.NotEmpty(shown)
        ' Installed and offered versions come first, then the changelog text. The server sends the
        ' changelog with vbLf line ends, and the assertion expects them as vbCrLf in the text box.
        Assert.StartsWith("1.0.0.0 99.0.0.0 Version 99.0.0.0" & vbCrLf & "- Neue Sender", shown(0))
        ' The changelog URL comes from update.xml, which the server builds from the address it was
        ' reached at.
        Assert.Equal("http://127.0.0.1:8765/software_updates/streamplayer/changelog.txt", Update_Module.Dialog_Release)
        ' The handler clicked Button2, and the test expects that choice to leave
        ' Dialog_Make_Update False.
        Assert.False(Update_Module.Dialog_Make_Update)
        ' Each POST to /index.php?package=update adds its body to Notifications, so a larger count
        ' means at least one was sent; the newest must start with "version=".
        Assert.True(server.Notifications.Count > notifications)
        Assert.StartsWith("version=", server.Notifications.Last())
    End Sub

    <Fact>
    Public Sub The_update_dialog_shows_both_versions_when_the_changelog_cannot_be_had()
        Stations()
        Update_Module.Dialog_Old_version = "1.0.0.0"
        Update_Module.Dialog_New_version = "99.0.0.0"
        ' missing.txt has no case in StationServer.Serve and gets a 404, yet both versions must
        ' still show.
        Update_Module.Dialog_Release = "http://127.0.0.1:8765/software_updates/streamplayer/missing.txt"
        Dim shown As String = Nothing
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                Dim update As Form_Update = CType(dialog, Form_Update)
                                                shown = update.Label_installed_version.Text & " " & update.Label_new_Version.Text & " " & update.TextBox1.Text
                                                update.Button2.PerformClick()
                                            End Sub), update_dialog As New Form_Update
            update_dialog.ShowDialog()
        End Using
        ' The trailing space means the text box is expected to be empty.
        Assert.Equal("1.0.0.0 99.0.0.0 ", shown)
    End Sub

    <Fact>
    Public Sub The_ticker_scrolls_its_way_and_comes_back_from_the_other_side()
        For Each way As Ticker.Direction In {Ticker.Direction.Left, Ticker.Direction.Right}
            Using host As New Form With {.ClientSize = New Size(200, 40)}
                ' Speed 40 gives 40 / 4 = 10 pixels a 30 ms tick, so for text W pixels wide one
                ' crossing takes (200 + W) / 10 ticks. White text on black lets Text_Left find it
                ' by the red channel. The default white shadow at offset 0,0 lands under the text.
                Dim ticker As New Ticker With {.Bounds = New Rectangle(0, 0, 200, 40), .BackColor = Color.Black, .ForeColor = Color.White,
                                               .Font = New Font(FontFamily.GenericSansSerif, 12), .MarqueeText = "Titel",
                                               .ScrollLeftToRight = way, .ScrollSpeed = 40}
                host.Controls.Add(ticker)
                host.Show()
                Dim places As New List(Of Integer)
                ' Each poll records where the text begins; the test gathers 60 samples, with 15 as
                ' the limit given to Wait_For.
                Wait_For(Function()
                             places.Add(Text_Left(ticker))
                             Return places.Count >= 60
                         End Function, 15)

                ' These are the differences between successive samples, with zeros dropped where
                ' no tick fell between two polls. For example, leftward samples of 150, 130 and
                ' 110 give -20 and -20.
                Dim steps = places.Zip(places.Skip(1), Function(a, b) b - a).Where(Function(d) d <> 0).ToList()
                Dim forward As Integer = If(way = Ticker.Direction.Right, 1, -1)
                ' Mostly moving the chosen way, and at least once jumping back to the other side.
                Assert.True(steps.Where(Function(d) Math.Sign(d) = forward).Count() > 10)
                ' Leftward, the text shrinks to column 0, vanishes (-1) once Text_X passes -W, and
                ' then reappears near 190 after the reset to Width. That gives a step of about
                ' +191, the large opposite jump this assertion looks for.
                Assert.Contains(steps, Function(d) Math.Sign(d) = -forward AndAlso Math.Abs(d) > 50)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The leftmost column where the ticker drew its text, -1 where it shows none.
    ''' </summary>
    Private Shared Function Text_Left(ticker As Ticker) As Integer
        ' DrawToBitmap makes the control run OnPaint into the bitmap, so this sees the text at the
        ' Text_X of the latest tick.
        Using picture As New Bitmap(ticker.Width, ticker.Height)
            ticker.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
            For x As Integer = 0 To picture.Width - 1
                For y As Integer = 0 To picture.Height - 1
                    ' Columns are scanned left to right, so the first bright pixel gives the
                    ' leftmost column; on the black background only text pixels have red above
                    ' 128.
                    If picture.GetPixel(x, y).R > 128 Then Return x
                Next
            Next
        End Using
        ' Reached when no column has text, as when the text lies wholly outside the control
        ' between leaving and coming back.
        Return -1
    End Function

End Class
