Imports RadioPlayer
Imports Un4seen.Bass

''' <summary>
''' The player's jobs through Form1 as the program makes it, against the stand-in stations.
''' </summary>
Public Class PlayerTests
    Inherits Test_Base

    ''' <summary>
    ''' The titles the first station sends, in turn. The third holds braces, and the play test waits
    ''' for it.
    ''' </summary>
    Private Shared ReadOnly Titles_One As String() = {"Anna Beispiel - Morgenlicht", "Die Platzhalter - Sommerwind", "Max Muster - Nachtfahrt {Live}"}

    <Fact>
    Public Sub Start_paints_the_skin_at_the_lower_right_and_a_missing_image_gives_the_error_image()
        ' New_Player shows a Form1 with no settings file and the first station chosen, so the
        ' layout and place come from the skin and the defaults alone.
        Dim player As Form1 = New_Player()

        Assert.Equal(New Size(400, 200), player.Size)
        Assert.Equal(New Rectangle(0, 0, 400, 24), player.P_Titelbar.Bounds)
        Assert.Equal(New Rectangle(10, 166, 50, 26), player.P_Play.Bounds)
        Assert.Equal(New Rectangle(330, 166, 60, 26), player.P_Custom_2.Bounds)
        Assert.Equal(New Rectangle(120, 34, 270, 30), player.Ticker1.Bounds)
        Assert.Equal(New Point(120, 92), player.L_Info.Location)
        Assert.Equal(Color.FromArgb(255, 204, 0), player.L_StationName.ForeColor)
        ' Index 3 is the play button's normal image; the hover test pairs each normal image n with
        ' its over image at n + 1.
        Assert.Same(Modul_Global.Images(3), player.P_Play.BackgroundImage)
        ' The volume bar starts at 80, even though New_Player set User_volume to 0.
        Assert.Equal(80, player.ProgressBar1.Value)
        Dim area As Rectangle = Screen.FromControl(player).WorkingArea
        ' With User_start_x and User_start_Y at 0, the form sits in the working area's lower right
        ' corner: left edge at Right minus 400, top at Bottom minus 200.
        Assert.Equal(New Point(area.Right - 400, area.Bottom - 200), player.Location)

        ' An unknown name is expected to add the error image last in Images. It is compared with
        ' the resource by size and corner pixel, since it is not the same instance.
        Modul_Global.Set_Image("no_such_image")
        Dim shown As Bitmap = Modul_Global.Images.Last()
        Dim error_image As Bitmap = RadioPlayer.My.Resources._error
        Assert.Equal(error_image.Size, shown.Size)
        Assert.Equal(error_image.GetPixel(0, 0), shown.GetPixel(0, 0))
        player.Dispose()
    End Sub

    <Fact>
    Public Sub Play_shows_the_station_then_each_new_title_in_ticker_and_tray_while_the_time_counts()
        Dim player As Form1 = New_Player()
        ' Raise calls the form's private click handler directly, as a click on the button would.
        Raise(player, "P_Play_Click")

        Assert.Equal("Stand-in Radio One", player.L_StationName.Text)
        Assert.Contains("audio/mpeg", player.L_Info.Text)
        ' Wait_For pumps messages, so the form's timers keep running during the wait. The first
        ' title must reach the ticker within 5 seconds.
        Assert.True(Wait_For(Function() Titles_One.Contains(player.Ticker1.MarqueeText), 5))
        Dim first As String = player.Ticker1.MarqueeText
        Assert.Equal(first, player.NotifyIcon1.Text)
        ' A second, different title within 8 seconds shows that title changes keep reaching the
        ' ticker and the tray text, not only the first title.
        Assert.True(Wait_For(Function() player.Ticker1.MarqueeText <> first, 8))
        Assert.Contains(player.Ticker1.MarqueeText, Titles_One)
        Assert.Equal(player.Ticker1.MarqueeText, player.NotifyIcon1.Text)
        ' l_time shows hh:mm:ss, and by now it is expected to read between one and nine seconds.
        Assert.Matches("^00:00:0[1-9]$", player.l_time.Text)
        ' No network here: the cover search finds nothing.
        Assert.Equal(Base_Dir & "skin\no_cover.png", player.P_Cover.ImageLocation)
        Assert.Equal(player.P_Spectrum.Size, player.P_Spectrum.Image.Size)
        ' Each tick's spectrum image takes the place of the last, which is freed.
        Dim spectrum As Image = player.P_Spectrum.Image
        Assert.True(Wait_For(Function() player.P_Spectrum.Image IsNot spectrum, 1))
        ' Reading Width of a disposed Image throws ArgumentException, which shows that the
        ' replaced spectrum image was disposed.
        Assert.Throws(Of ArgumentException)(Function() spectrum.Width)
        ' A title may hold braces.
        Assert.True(Wait_For(Function() player.Ticker1.MarqueeText = Titles_One(2), 10))

        Raise(player, "P_Stop_Click")
        player.Dispose()
    End Sub

    <Fact>
    Public Sub An_unreachable_station_shows_the_connect_error()
        Dim player As Form1 = New_Player()
        ' Nothing listens on port 1 of the loopback address, so the connection fails at once.
        Modul_Global.Stream_URL = {"http://127.0.0.1:1/none"}
        Dim messages As New List(Of String)
        ' The message box blocks inside the click handler. Dialog_Watcher reads and closes it from
        ' a timer on this thread, so Raise can return.
        Using watcher As New Dialog_Watcher(Sub(dialog)
                                                messages.Add(Dialog_Text(dialog))
                                                dialog.Close()
                                            End Sub)
            Raise(player, "P_Play_Click")
        End Using

        ' Web_Stream stays 0 after the failure, so no stream handle was kept.
        Assert.Equal(0, Stream_Handle(player))
        Assert.Single(messages)
        Assert.Contains("Error! Connect to Stremserver", messages(0))
        player.Dispose()
    End Sub

    <Fact>
    Public Sub Stop_frees_the_stream_and_clears_the_display()
        Dim player As Form1 = New_Player()
        Raise(player, "P_Play_Click")
        ' The handle is kept so that, after Stop, BASS can be asked about it.
        Dim stream As Integer = Stream_Handle(player)
        Assert.True(Wait_For(Function() player.Ticker1.MarqueeText <> "", 5))

        Raise(player, "P_Stop_Click")

        Assert.Equal("Stop", player.L_Info.Text)
        Assert.Equal("", player.l_time.Text)
        Assert.Equal("", player.Ticker1.MarqueeText)
        Assert.False(player.P_Spectrum.Visible)
        Assert.False(player.Timer_progress.Enabled)
        ' BASS_ChannelGetAttribute fails on a freed handle, so False shows that Stop freed the
        ' stream.
        Assert.False(Bass.BASS_ChannelGetAttribute(stream, BASSAttribute.BASS_ATTRIB_VOL, 0))
        player.Dispose()
    End Sub

    <Fact>
    Public Sub Next_wraps_to_the_first_station_back_stays_at_the_first_and_one_station_stays_put()
        Dim player As Form1 = New_Player()

        ' Back on the first station keeps index 0 and does not open a stream: the handle stays 0.
        Raise(player, "P_button_back_Click")
        Assert.Equal(0, Modul_Global.Curent_Stream_Index)
        Assert.Equal(0, Stream_Handle(player))

        Raise(player, "P_button_next_Click")
        Assert.Equal("Stand-in Radio Two", player.L_StationName.Text)
        ' With two stations, Next from index 1 wraps around to index 0.
        Raise(player, "P_button_next_Click")
        Assert.Equal(0, Modul_Global.Curent_Stream_Index)
        Assert.Equal("Stand-in Radio One", player.L_StationName.Text)
        ' Next and then Back from index 0 return to index 0.
        Raise(player, "P_button_next_Click")
        Raise(player, "P_button_back_Click")
        Assert.Equal(0, Modul_Global.Curent_Stream_Index)
        Assert.Equal("Stand-in Radio One", player.L_StationName.Text)

        ' With a single address, Next and Back keep index 0 and the same stream handle, so they
        ' don't connect again.
        Modul_Global.Stream_URL = {Modul_Global.Stream_URL(0)}
        Dim stream As Integer = Stream_Handle(player)
        Raise(player, "P_button_next_Click")
        Raise(player, "P_button_back_Click")
        Assert.Equal(0, Modul_Global.Curent_Stream_Index)
        Assert.Equal(stream, Stream_Handle(player))

        Raise(player, "P_Stop_Click")
        player.Dispose()
    End Sub

    <Fact>
    Public Sub A_title_holding_the_reconnect_trigger_reconnects_once()
        Dim player As Form1 = New_Player()
        ' Index 1 picks the second station. The test expects that station to send a title holding
        ' the Reconnect_Trigger text.
        Modul_Global.Curent_Stream_Index = 1
        Raise(player, "P_Play_Click")
        Dim streams As New List(Of Integer) From {Stream_Handle(player)}
        ' Note_Stream records each handle it has not seen yet and always returns False, so it runs
        ' on every poll without ending the wait.
        Dim Note_Stream As Func(Of Boolean) = Function()
                                                  If Not streams.Contains(Stream_Handle(player)) Then streams.Add(Stream_Handle(player))
                                                  Return False
                                              End Function

        ' Waits for the trigger title to reach the ticker while noting handles; the extra second
        ' catches a reconnect made after the title shows.
        Assert.True(Wait_For(Function() Note_Stream() OrElse player.Ticker1.MarqueeText.Contains("Werbung"), 12))
        Wait_For(Note_Stream, 1)

        ' Two handles mean the first connection plus exactly one reconnect. Reconnecting again
        ' would add a third.
        Assert.Equal(2, streams.Count)
        Assert.Equal("Stand-in Radio Two", player.L_StationName.Text)
        Raise(player, "P_Stop_Click")
        player.Dispose()
    End Sub

    <Fact>
    Public Sub A_playlist_address_plays_its_first_file()
        Dim player As Form1 = New_Player()
        Dim skin As String = Path.GetTempFileName()
        ' StreamURL names a .pls playlist; after Read_INI, Stream_URL is expected to hold only the
        ' first file address in it.
        File.WriteAllText(skin, "[MAIN]" & vbLf & "StreamURL=http://127.0.0.1:8765/stations.pls" & vbLf)
        Modul_Global.Inifile_name = skin
        Modul_Global.Read_INI()

        Assert.Equal({"http://127.0.0.1:8765/station2"}, Modul_Global.Stream_URL)
        Raise(player, "P_Play_Click")
        Assert.Equal("Stand-in Radio Two", player.L_StationName.Text)

        Raise(player, "P_Stop_Click")
        File.Delete(skin)
        player.Dispose()
    End Sub

    <Fact>
    Public Sub The_volume_bar_sets_the_channel_volume_and_keeps_it_as_the_user_volume()
        Dim player As Form1 = New_Player()
        Raise(player, "P_Play_Click")
        Dim bar As ProgressBar = player.ProgressBar1
        Dim volume As Single

        ' A press at a quarter of the bar's client width gives value 25, channel volume 0.25 and
        ' User_volume 25. For example, a 200 pixel bar pressed at x 50 gives 50 / 200 = 25 of 100.
        Raise(player, "ProgressBar1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, bar.ClientSize.Width \ 4, 5, 0))
        Assert.Equal(25, bar.Value)
        Assert.True(Bass.BASS_ChannelGetAttribute(Stream_Handle(player), BASSAttribute.BASS_ATTRIB_VOL, volume))
        Assert.Equal(0.25F, volume)
        Assert.Equal(25, Module_User_Ssettings.User_volume)

        ' A drag past the bar's end stops at its maximum.
        Raise(player, "ProgressBar1_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, bar.ClientSize.Width + 50, 5, 0))
        ' The value stops at 100 and the channel volume at 1.0, even though x lies 50 pixels past
        ' the bar.
        Assert.Equal(100, bar.Value)
        Bass.BASS_ChannelGetAttribute(Stream_Handle(player), BASSAttribute.BASS_ATTRIB_VOL, volume)
        Assert.Equal(1.0F, volume)
        Assert.Equal(100, Module_User_Ssettings.User_volume)

        Raise(player, "P_Stop_Click")
        player.Dispose()
    End Sub

    <Fact>
    Public Sub Dragging_the_title_bar_moves_the_window_to_where_the_next_start_puts_it()
        Dim player As Form1 = New_Player()
        ' Pressing at 30,10 in the title bar and then moving the cursor to 230,310 puts the form
        ' at 230 − 30, 310 − 10 = 200,300, so the grab point stays under the cursor.
        Raise(player, "P_Titelbar_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 30, 10, 0))
        Cursor.Position = New Point(230, 310)
        Raise(player, "P_Titelbar_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 10, 0))
        Raise(player, "P_Titelbar_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 30, 10, 0))

        Assert.Equal(New Point(200, 300), player.Location)
        ' Saving writes the new place, and the next Form1 shown must start there instead of the
        ' lower right corner.
        Module_User_Ssettings.Save_Usersettings()
        player.Dispose()

        Dim again As New Form1
        again.Show()
        Assert.Equal(New Point(200, 300), again.Location)
        again.Dispose()
        ' The settings file is removed so later players start without a saved place.
        File.Delete(Settings_File)
    End Sub

    <Fact>
    Public Sub Min_and_the_tray_hide_and_show_the_window()
        Dim player As Form1 = New_Player()
        ' A click count of 2 makes a double click; each one on the tray icon flips the window
        ' between hidden and shown.
        Dim double_click As New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)

        ' Min hides the window, and the tray icon or its Show menu item brings it back.
        Raise(player, "P_Min_Click")
        Assert.False(player.Visible)
        Raise(player, "NotifyIcon1_MouseDoubleClick", double_click)
        Assert.True(player.Visible)
        Raise(player, "NotifyIcon1_MouseDoubleClick", double_click)
        Assert.False(player.Visible)
        Raise(player, "Menu_Item_Show_Click")
        Assert.True(player.Visible)
        player.Dispose()
    End Sub

    <Fact>
    Public Sub Every_skin_button_shows_its_over_image_under_the_pointer()
        Dim player As Form1 = New_Player()
        ' Each pair names a button and the index of its normal image; its over image sits at the
        ' next index.
        For Each button In {("P_Close", 1), ("P_Play", 3), ("P_Stop", 5), ("P_button_back", 8), ("P_button_next", 10),
                            ("P_Min", 12), ("P_Custom_1", 14), ("P_Custom_2", 16)}
            Dim box As Control = player.Controls(button.Item1)
            Raise(player, button.Item1 & "_MouseHover")
            ' Assert.Same checks for the very Bitmap held in Images, so the button must reuse the
            ' loaded image.
            Assert.Same(Modul_Global.Images(button.Item2 + 1), box.BackgroundImage)
            Raise(player, button.Item1 & "_MouseLeave")
            Assert.Same(Modul_Global.Images(button.Item2), box.BackgroundImage)
        Next
        player.Dispose()
    End Sub

    <Fact>
    Public Sub The_custom_buttons_open_their_links()
        Dim player As Form1 = New_Player()
        Dim marks As New List(Of String)
        For Each link As String In {"1", "2"}
            ' Each link is a shell script that creates a mark file, so opening the link shows up
            ' as that file appearing.
            Dim script As String = Path.Combine(Path.GetTempPath(), "open_link_" & link & ".sh")
            marks.Add(script & ".opened")
            File.Delete(marks.Last())
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch '" & marks.Last() & "'" & vbLf)
            ' chmod +x makes the script runnable, so opening it as a link runs it.
            Process.Start("chmod", "+x " & script).WaitForExit()
            If link = "1" Then Modul_Global.Custom_Link_1 = script Else Modul_Global.Custom_Link_2 = script
        Next

        Raise(player, "P_Custom_1_Click")
        Raise(player, "P_Custom_2_Click")

        ' The scripts run in processes of their own, so the test waits up to 5 seconds for both
        ' mark files.
        Assert.True(Wait_For(Function() marks.All(AddressOf File.Exists), 5))
        player.Dispose()
    End Sub

    <Fact>
    Public Sub In_dev_mode_a_right_click_reads_the_skin_again()
        Dim player As Form1 = New_Player()
        Dim skin As String = Path.GetTempFileName()
        ' The copied skin differs in only two values: width 350 and Dev_Mode=1. Inifile_name then
        ' points at it.
        File.WriteAllText(skin, File.ReadAllText(Modul_Global.Inifile_name).Replace("Player_Width=400", "Player_Width=350").Replace("Dev_Mode=0", "Dev_Mode=1"))
        Modul_Global.Inifile_name = skin
        Dim right_click As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)

        ' DEV_MODE has not been set yet, so a right click changes nothing and the width stays 400.
        Raise(player, "Form1_MouseDown", right_click)
        Assert.Equal(400, player.Width)

        Modul_Global.DEV_MODE = True
        ' With DEV_MODE set, a right click reads the skin again: the width becomes 350, all 18
        ' images load again, and the form's background is the new Images(0).
        Raise(player, "Form1_MouseDown", right_click)
        Assert.Equal(350, player.Width)
        Assert.Equal(18, Modul_Global.Images.Count)
        Assert.Same(Modul_Global.Images(0), player.BackgroundImage)

        File.Delete(skin)
        player.Dispose()
    End Sub

End Class
