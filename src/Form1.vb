' Runs a skinned internet-radio player window: skin geometry and images come from shared settings
' read at construction, and the BASS library plays the current entry of Stream_URL. Start_Playing
' opens the stream, reads the station name from ICY or HTTP headers and arms Timer_progress. Each
' tick polls the stream tags. When the title changes, the tick updates the ticker, tray balloon
' and tooltip, then fetches cover art from the iTunes search service. Set_Current_Titel can close
' and reopen the stream when the title contains Reconnect_Trigger. Web_Stream is the single BASS
' handle shared by play, stop, volume, station switching and shutdown.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Un4seen.Bass.AddOn.Enc
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Opus
Imports Un4seen.Bass.AddOn.Tags
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json.Linq

Public Class Form1

    Dim myTimer As System.Threading.Timer
    Dim myTimer2 As System.Threading.Timer

    ''' <summary>
    ''' Drag state for moving the borderless window by its title bar; set on left-button down and
    ''' cleared on left-button up.
    ''' </summary>
    Dim isMouseDown As Boolean = False
    ''' <summary>
    ''' Negated click point inside the title bar, so adding it to the screen cursor position gives
    ''' the window's new top-left corner.
    ''' </summary>
    Dim mouseOffset As Point
    ''' <summary>
    ''' One visualiser object reused on every timer tick to render the spectrum image.
    ''' </summary>
    Public Spectrum As New Un4seen.Bass.Misc.Visuals

    ''' <summary>
    ''' Handle of the current BASS stream; 0 after a failed BASS_StreamCreateURL, and still holding
    ''' the old value after a stop frees the stream.
    ''' </summary>
    Dim Web_Stream As Integer = 0

    ''' <summary>
    ''' Keeps a reconnect triggered by Set_Current_Titel from starting another reconnect in the call
    ''' it makes back into that method.
    ''' </summary>
    Dim is_reconnected As Boolean = False

    ''' <summary>
    ''' Tick counter that gates the time display update; it resets as soon as it reaches 1.
    ''' </summary>
    Dim TimeLapse As Integer = 0

    Sub New()

        ' The update check runs first, before the skin file is even looked for.
        Update_Module.Check_Update()

        Inifile_Name = AppDomain.CurrentDomain.BaseDirectory + "skin\skin.ini"
        ' Without skin.ini the player cannot lay itself out, so it reports the full expected path
        ' and ends the process with End.
        If Not File.Exists(Inifile_Name) Then
            Console.WriteLine("Configfile not Found.")
            MsgBox("Configfile not Found." + vbCrLf + Inifile_Name)
            End
        End If

        ' User settings load before the skin ini is read, and both finish before
        ' InitializeComponent builds the controls that Paint_Skin later sizes from them.
        Load_Usersettings()
        Read_INI()
        Check_INI()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Applies the skin values to every control. Images is indexed in normal/hover pairs: 1/2
    ''' close, 3/4 play, 5/6 stop, 8/9 back, 10/11 next, 12/13 minimise, 14/15 first custom button,
    ''' 16/17 second; 0 is the form background and 7 the title bar. Each hover handler below swaps
    ''' to the second image of its pair, and each MouseLeave handler restores the first.
    ''' </summary>
    Private Sub Paint_Skin()

        If scroll_left = True Then
            Ticker1.ScrollLeftToRight = Ticker.Direction.Right
        Else
            Ticker1.ScrollLeftToRight = Ticker.Direction.Left
        End If

        Ticker1.ScrollSpeed = Scroll_Speed

        If Always_Top = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

        Me.Width = Player_Width
        Me.Height = Player_Height
        Me.BackgroundImage = Images(0)

        P_Close.Width = Close_Button_Width
        P_Close.Height = Close_Button_Height

        P_Titelbar.BackgroundImage = Images(7)
        Application.DoEvents()

        ' The title bar is pinned to the form's top-left corner across the full width; the drag
        ' handlers rely on that position to treat click coordinates as form offsets.
        P_Titelbar.Left = 0
        P_Titelbar.Top = 0
        P_Titelbar.Width = Player_Width
        P_Titelbar.Height = Titelbar_Height
        Application.DoEvents()

        P_Close.Left = Close_Button_X
        P_Close.Top = Close_Button_Y
        P_Close.BackgroundImage = Images(1)

        P_Min.Left = Min_Button_X
        P_Min.Top = Min_Button_Y
        P_Min.BackgroundImage = Images(12)
        P_Min.Width = Min_Button_Width
        P_Min.Height = Min_Button_Height

        Ticker1.Left = Titel_X
        Ticker1.Top = Titel_Y
        Ticker1.Width = Titel_Width
        Ticker1.Height = Titel_Heigh
        Ticker1.ForeColor = HexToColor(Titel_Color)
        ' An empty colour string in the skin means a transparent background instead of a parsed
        ' hex colour; the same rule applies to the info, time and station-name labels.
        If Titel_BackColor = "" Then
            Ticker1.BackColor = Color.Transparent
        Else
            Ticker1.BackColor = HexToColor(Titel_BackColor)
        End If
        Ticker1.ShadowPositionX = 0
        Ticker1.ShadowPositionY = 0


        P_Cover.Left = Cover_X
        P_Cover.Top = Cover_Y
        P_Cover.Width = Cover_Width
        P_Cover.Height = Cover_Height

        L_Info.Left = Stream_Info_X
        L_Info.Top = Stream_Info_Y
        L_Info.ForeColor = HexToColor(Stream_Info_Color)
        If Stream_Info_BackColor = "" Then
            L_Info.BackColor = Color.Transparent
        Else
            L_Info.BackColor = HexToColor(Stream_Info_BackColor)
        End If

        l_time.Left = Time_X
        l_time.Top = Time_Y
        l_time.ForeColor = HexToColor(Time_Color)
        If Time_BackColor = "" Then
            l_time.BackColor = Color.Transparent
        Else
            l_time.BackColor = HexToColor(Time_BackColor)
        End If

        ProgressBar1.Left = Volume_X
        ProgressBar1.Top = Volume_Y
        ProgressBar1.Width = Volume_Width
        ProgressBar1.Height = Volume_Height
        ' Shows the skin's default volume; Start_Playing replaces it with the user's own volume
        ' when one is stored.
        ProgressBar1.Value = Volume_Value


        P_Play.Left = Play_Button_X
        P_Play.Top = Play_Button_Y
        P_Play.Width = Play_Button_Width
        P_Play.Height = Play_Button_Height
        P_Play.BackgroundImage = Images(3)


        P_Stop.Left = Stop_Button_X
        P_Stop.Top = Stop_Button_Y
        P_Stop.Width = Stop_Button_Width
        P_Stop.Height = Stop_Button_Height
        P_Stop.BackgroundImage = Images(5)

        P_Spectrum.Left = Spectrum_X
        P_Spectrum.Top = Spectrum_Y
        P_Spectrum.Width = Spectrum_Width
        P_Spectrum.Height = Spectrum_Height
        P_Spectrum.BackColor = HexToColor(Spectrum_Color_Background)


        L_StationName.Left = Station_Name_X
        L_StationName.Top = Station_Name_Y
        L_StationName.Width = Station_Name_Width
        L_StationName.Height = Station_Name_Height
        L_StationName.ForeColor = HexToColor(Station_Name_Color)
        If Station_Name_BackColor = "" Then
            L_StationName.BackColor = Color.Transparent
        Else
            L_StationName.BackColor = HexToColor(Station_Name_BackColor)
        End If

        P_button_back.BackgroundImage = Images(8)
        P_button_next.BackgroundImage = Images(10)

        P_button_back.Left = Station_Back_Button_X
        P_button_back.Top = Station_Back_Button_Y
        P_button_back.Width = Station_Back_Button_Width
        P_button_back.Height = Station_Back_Button_Height

        P_button_next.Left = Station_Next_Button_X
        P_button_next.Top = Station_Next_Button_Y
        P_button_next.Width = Station_Next_Button_Width
        P_button_next.Height = Station_Next_Button_Height


        P_Custom_1.Left = Custom_Button_1_X
        P_Custom_1.Top = Custom_Button_1_Y
        P_Custom_1.Width = Custom_Button_1_Width
        P_Custom_1.Height = Custom_Button_1_Height
        P_Custom_1.BackgroundImage = Images(14)

        P_Custom_2.Left = Custom_Button_2_X
        P_Custom_2.Top = Custom_Button_2_Y
        P_Custom_2.Width = Custom_Button_2_Width
        P_Custom_2.Height = Custom_Button_2_Height
        P_Custom_2.BackgroundImage = Images(16)

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The skin is applied before BASS starts, so the window is laid out even when audio
        ' initialisation fails; the failure is only reported.
        Paint_Skin()
        ' Device -1 selects the system default output, at 44100 Hz.
        If Not Bass.BASS_Init(-1, 44100, BASSInit.BASS_DEVICE_DEFAULT, Me.Handle) = True Then
            MsgBox("BASS Init Error!")
        End If

        ' A stored position of exactly (0,0) counts as unset and docks the window in the
        ' bottom-right corner of the working area. Example: a 1920x1040 working area and a 300x150
        ' player give Top 890 and Left 1620.
        If User_start_x = 0 And User_start_Y = 0 Then
            Dim resolution As System.Drawing.Rectangle = System.Windows.Forms.Screen.FromControl(Me).WorkingArea
            Me.Top = resolution.Bottom - Player_Height
            Me.Left = resolution.Right - Player_Width
        Else
            Me.Top = User_start_Y
            Me.Left = User_start_x
        End If

        If Autostart_Stream Then Start_Playing()

    End Sub

    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Close_Player()
    End Sub


    ''' <summary>
    ''' Frees the stream before BASS_Free, saves the user settings, takes the tray icon away, then
    ''' ends the process with End.
    ''' No statement after a call to this method runs, and the Closing handler never returns.
    ''' </summary>
    Private Sub Close_Player()

        Bass.BASS_ChannelStop(Web_Stream)
        Bass.BASS_StreamFree(Web_Stream)

        Bass.BASS_Stop()
        Bass.BASS_Free()

        Save_Usersettings()
        NotifyIcon1.Dispose()
        End
    End Sub




    ''' <summary>
    ''' Opens the stream at Curent_Stream_Index and starts playing it. Any previous stream is freed
    ''' first, so calling this again switches stations. It ends by calling Set_Current_Titel, which
    ''' may itself reopen the stream.
    ''' </summary>
    Private Sub Start_Playing()
        Dim info As New BASS_CHANNELINFO()
        ' Cleared so that a station sending no icy-name header shows the fallback text instead of
        ' the previous station's name.
        Station_Name = ""
        Bass.BASS_StreamFree(Web_Stream)

        Web_Stream = Bass.BASS_StreamCreateURL(Stream_URL(Curent_Stream_Index), 0, BASSFlag.BASS_STREAM_STATUS, Nothing, IntPtr.Zero)
        ' The skin default is applied first, scaled from percent to BASS's 0-1 range, so 60
        ' becomes 0.6. It is set before the handle is checked, so it also runs when creation
        ' failed.
        Bass.BASS_ChannelSetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, Volume_Value / 100.0F)
        ProgressBar1.Value = Volume_Value

        If Web_Stream = 0 Then
            MsgBox("Error! Connect to Stremserver")
        Else
            ' A stored user volume of 0 counts as unset, so a user who dragged the bar to 0 gets
            ' the skin default back on the next start.
            If User_volume > 0 Then
                Bass.BASS_ChannelSetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, User_volume / 100.0F)
                ProgressBar1.Value = User_volume
            End If

            Bass.BASS_ChannelPlay(Web_Stream, False)


            Bass.BASS_ChannelGetInfo(Web_Stream, info)
            L_Info.Text = info.ToString()
            L_Info.Visible = True

            Bass.BASS_ChannelPlay(Web_Stream, False) ' start playing
            Timer_progress.Enabled = True


            ' ICY headers are tried first and HTTP headers only when no ICY tags exist. InStr
            ' returns a non-zero position when the text is found. When several lines match, the
            ' last one wins, and a header such as "icy-name:Radio X" becomes "Radio X".
            Dim tags() As String = Bass.BASS_ChannelGetTagsICY(Web_Stream)
            If tags Is Nothing Then
                tags = Bass.BASS_ChannelGetTagsHTTP(Web_Stream)
            End If
            If tags IsNot Nothing Then
                For Each tag As String In tags
                    Console.WriteLine(tag)

                    If InStr(tag, "icy-name:") Then

                        Station_Name = tag
                        Station_Name = Station_Name.Replace("icy-name:", "")
                    End If
                Next


            End If

            Set_Station_Name()
            Set_Current_Titel()

        End If

    End Sub


    ''' <summary>
    ''' Whitespace-only names also fall back to the literal "unbekannt".
    ''' </summary>
    Private Sub Set_Station_Name()

        If Not Station_Name.Trim = "" Then
            L_StationName.Text = Station_Name
        Else
            L_StationName.Text = "unbekannt"
        End If
    End Sub

    ''' <summary>
    ''' Polls the stream each tick. New metadata is detected by the title alone, so a change of
    ''' artist with the same title goes unnoticed. Each new title refreshes the display, balloon and
    ''' cover.
    ''' </summary>
    Private Sub Timer_progress_Tick(sender As Object, e As EventArgs) Handles Timer_progress.Tick
        Dim total, playedtime As Single
        Dim length, pos As Long

        Dim tag_info As New TAG_INFO()
        Dim full_titel As String = ""

        If BassTags.BASS_TAG_GetFromURL(Web_Stream, tag_info) Then
            If Not Last_Titel = tag_info.title Then

                Dim tags As String() = tag_info.NativeTags

                ' With more than one native tag, all tags are joined with commas. Only the text
                ' "StreamTitle='" and one trailing quote are then removed, and any other tag text
                ' stays in the result. With one tag or none, the title is built as "artist -
                ' title".
                If tags.Length > 1 Then


                    For i As Integer = 0 To tags.Length - 1

                        If full_titel = "" Then
                            full_titel = tags(i)
                        Else
                            full_titel = full_titel + "," + tags(i)
                        End If

                    Next

                    Current_Titel = full_titel

                    Current_Titel = Current_Titel.Replace("StreamTitle='", "")

                    If CStr(Current_Titel(Current_Titel.Length - 1)).Trim = "'" Then

                        Current_Titel = Current_Titel.Substring(0, Current_Titel.Length - 1)

                    End If

                Else
                    Current_Titel = tag_info.artist + " - " + tag_info.title

                End If

                Last_Titel = tag_info.title
                Last_Artist = tag_info.artist

                If Benachrichtigung_Change_Titel Then
                    NotifyIcon1.BalloonTipText = Current_Titel
                    NotifyIcon1.BalloonTipTitle = ""
                    NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info

                    NotifyIcon1.ShowBalloonTip(10)

                End If

                Set_Current_Titel()


                ' Runs synchronously on the UI thread, so a slow cover lookup stalls the form for
                ' that tick.
                Load_Cover()


            End If
        End If

        TimeLapse += 1

        ' The counter resets as soon as it reaches 1, so this block runs on every tick; the time
        ' shown is the playback position since the stream was opened.
        If TimeLapse = 1 Then
            TimeLapse = 0

            length = Bass.BASS_ChannelGetLength(Web_Stream)
            pos = Bass.BASS_ChannelGetPosition(Web_Stream)
            ' defined as Single total and playedtime
            total = CSng(Bass.BASS_ChannelBytes2Seconds(Web_Stream, length))
            playedtime = CSng(Bass.BASS_ChannelBytes2Seconds(Web_Stream, pos))
            l_time.Text = Utils.FixTimespan(playedtime, "HHMMSS")
        End If
        ' The last tick's image is freed as the new one takes its place.
        If P_Spectrum.Image IsNot Nothing Then P_Spectrum.Image.Dispose()
        P_Spectrum.Image = Spectrum.CreateSpectrumWave(Web_Stream, P_Spectrum.Width, P_Spectrum.Height, RGB_Spectrum_Color1, RGB_Spectrum_Color2, Color.Transparent, 1, True, False, True)

    End Sub

    Private Sub P_Titelbar_MouseDown(sender As Object, e As MouseEventArgs) Handles P_Titelbar.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Because the title bar sits at the form's origin, the click point is also the offset
            ' from the form's corner. Example: a click at (40,10) with the cursor at screen
            ' (500,300) moves the form to (460,290), keeping the grabbed point under the cursor.
            mouseOffset = New Point(-e.X, -e.Y)
            isMouseDown = True
        End If
    End Sub

    Private Sub P_Titelbar_MouseMove(sender As Object, e As MouseEventArgs) Handles P_Titelbar.MouseMove
        If isMouseDown Then
            Dim mousePos As Point = Control.MousePosition
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Location = mousePos
            ' Updates the position Form1_Load uses for placement at the next start.
            User_start_x = Location.X
            User_start_Y = Location.Y
        End If

    End Sub

    Private Sub P_Titelbar_MouseUp(sender As Object, e As MouseEventArgs) Handles P_Titelbar.MouseUp
        If e.Button = MouseButtons.Left Then
            isMouseDown = False
        End If
    End Sub

    Private Sub P_Close_Click(sender As Object, e As EventArgs) Handles P_Close.Click
        Close_Player()
        End

    End Sub

    Private Sub P_Close_MouseHover(sender As Object, e As EventArgs) Handles P_Close.MouseHover
        P_Close.BackgroundImage = Images(2)
    End Sub

    Private Sub P_Close_MouseLeave(sender As Object, e As EventArgs) Handles P_Close.MouseLeave
        P_Close.BackgroundImage = Images(1)
    End Sub


    Private Sub Form1_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' In DEV_MODE, a right-click on the form rereads and rechecks the ini and repaints the
        ' skin, so skin edits show without a restart.
        If DEV_MODE Then

            If e.Button = MouseButtons.Right Then
                Read_INI()
                Check_INI()
                Paint_Skin()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Maps a left-button X position on the bar to a value, clamped to the client width. Example:
    ''' Minimum 0, Maximum 100, width 200 and X 50 give 0 + 100*50/200 = 25.
    ''' </summary>
    Private Shared Sub ChangeProgress(ByVal bar As ProgressBar, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim coordinate As Integer = Math.Min(Math.Max(e.X, 0), bar.ClientSize.Width)
            Dim value As Integer = bar.Minimum + ((bar.Maximum - bar.Minimum) * coordinate) / bar.ClientSize.Width
            ' When the value rises, setting one step higher and then the target makes the bar show
            ' it at once instead of animating towards it. The step only runs below Maximum,
            ' because value+1 would be out of range there.
            If value > bar.Value And value < bar.Maximum Then
                bar.Value = value + 1
                bar.Value = value

            Else
                bar.Value = value

            End If

            PGB_Set_Color(bar)

        End If
    End Sub

    Private Sub ProgressBar1_MouseMove(sender As Object, e As MouseEventArgs) Handles ProgressBar1.MouseMove
        ChangeProgress(ProgressBar1, e)
        ' The bar's value is used as a percentage of BASS volume, so 75 becomes 0.75. Storing it
        ' in User_volume makes Start_Playing reapply it on the next stream.
        Bass.BASS_ChannelSetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, ProgressBar1.Value / 100.0F)

        User_volume = ProgressBar1.Value

    End Sub

    Private Sub ProgressBar1_MouseDown(sender As Object, e As MouseEventArgs) Handles ProgressBar1.MouseDown
        ChangeProgress(ProgressBar1, e)
        Bass.BASS_ChannelSetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, ProgressBar1.Value / 100.0F)
        User_volume = ProgressBar1.Value

    End Sub

    Private Sub P_Play_Click(sender As Object, e As EventArgs) Handles P_Play.Click

        ' DoEvents lets "Connecting..." paint before BASS_StreamCreateURL blocks the UI thread
        ' while it connects.
        L_Info.Text = "Connecting..."
        Application.DoEvents()
        Start_Playing()
        Timer_progress.Enabled = True
        ' The spectrum box is shown again here because Clear_Anzeige hides it on stop.
        P_Spectrum.Visible = True
    End Sub

    Private Sub P_Play_MouseHover(sender As Object, e As EventArgs) Handles P_Play.MouseHover
        P_Play.BackgroundImage = Images(4)
    End Sub

    Private Sub P_Play_MouseLeave(sender As Object, e As EventArgs) Handles P_Play.MouseLeave
        P_Play.BackgroundImage = Images(3)

    End Sub

    Private Sub P_Stop_Click(sender As Object, e As EventArgs) Handles P_Stop.Click

        ' The timer stops before the handle is freed, so no tick polls tags or draws the spectrum
        ' from a freed stream.
        Timer_progress.Enabled = False

        Bass.BASS_ChannelStop(Web_Stream)

        Bass.BASS_StreamFree(Web_Stream)
        Clear_Anzeige()

    End Sub

    Private Sub P_Stop_MouseHover(sender As Object, e As EventArgs) Handles P_Stop.MouseHover
        P_Stop.BackgroundImage = Images(6)

    End Sub

    Private Sub P_Stop_MouseLeave(sender As Object, e As EventArgs) Handles P_Stop.MouseLeave
        P_Stop.BackgroundImage = Images(5)

    End Sub

    Private Sub ProgressBar1_Click(sender As Object, e As EventArgs) Handles ProgressBar1.Click

    End Sub

    ''' <summary>
    ''' Resets the time, info, ticker and spectrum displays to their stopped state.
    ''' </summary>
    Private Sub Clear_Anzeige()

        l_time.Text = ""
        L_Info.Text = "Stop"
        Ticker1.MarqueeText = ""
        P_Spectrum.Visible = False

    End Sub


    ''' <summary>
    ''' Looks up cover art for the last artist and title. Each part is URL-encoded separately and
    ''' joined with a literal space, so "A B" and "C" give "A+B C". The first item of an
    ''' array-valued property in the JSON reply supplies artworkUrl100, which is switched to the
    ''' 200x200 variant. Any exception during the request or parsing leaves the URL empty, and the
    ''' skin's no_cover.png is shown instead.
    ''' </summary>
    Private Sub Load_Cover()

        Dim httpRes As HttpWebResponse = Nothing
        Dim Cover_Image_URL As String = ""

        Dim search As String = HttpUtility.UrlEncode(Last_Artist) + " " + HttpUtility.UrlEncode(Last_Titel)

        Try

            httpRes = CType(WebRequest.Create("https://itunes.apple.com/search?term=" + search).GetResponse(), HttpWebResponse)
            Dim sRes As String = New StreamReader(httpRes.GetResponseStream).ReadToEnd
            Dim json As JObject = JObject.Parse(sRes)

            Dim exres As List(Of JToken) = json.Children().ToList

            For Each item As JProperty In exres
                If item.Value.Type = JTokenType.Array Then

                    ' Exit For leaves only this inner loop, so when the reply has more than one
                    ' array property, the first item of the last array wins.
                    For Each songDatajson As JObject In item.Values
                        Cover_Image_URL = CStr(songDatajson("artworkUrl100"))

                        Cover_Image_URL = Cover_Image_URL.Replace("100x100bb.", "200x200bb.")

                        Exit For

                    Next


                End If
            Next

        Catch x As Exception

        Finally

            If httpRes IsNot Nothing Then httpRes.Close()

        End Try

        If Cover_Image_URL = "" Then

            Cover_Image_URL = AppDomain.CurrentDomain.BaseDirectory + "skin\no_cover.png"

        End If

        P_Cover.ImageLocation = Cover_Image_URL

    End Sub

    ''' <summary>
    ''' Downloads the text at Cover_URL and uses the response body itself as the image location;
    ''' nothing happens when Cover_URL is blank.
    ''' </summary>
    Private Sub Load_Cover_old()

        If Trim(Cover_URL) <> "" Then
            Using rxClient As New WebClient
                Dim rxURL As String = rxClient.DownloadString(Cover_URL)
                P_Cover.ImageLocation = rxURL
            End Using

        End If

    End Sub

    Private Sub Menu_Item_About_Click(sender As Object, e As EventArgs) Handles Menu_Item_About.Click
        Dim MyForm As AboutBox1
        MyForm = New AboutBox1
        MyForm.ShowDialog()

    End Sub

    Private Sub Menu_Item_Show_Click(sender As Object, e As EventArgs) Handles Menu_Item_Show.Click
        Me.Show()
    End Sub

    Private Sub Menu_Item_Exit_Click(sender As Object, e As EventArgs) Handles Menu_Item_Exit.Click
        Close_Player()
    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon toggles the window between hidden and shown; showing also
    ''' brings it to the front.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

        If Me.Visible Then
            Me.Hide()
        Else
            Me.Show()
            Me.BringToFront()
        End If

    End Sub


    ''' <summary>
    ''' Shows the current title unless it is blank. When the title contains Reconnect_Trigger,
    ''' compared case-insensitively by lowercasing both strings, the stream is closed and reopened
    ''' once.
    ''' </summary>
    Private Sub Set_Current_Titel()

        If Not Current_Titel.Trim = "" Then

            If Not Trim(Reconnect_Trigger) = "" Then

                ' InStr yields a position, and And-ing it with Not is_reconnected gives non-zero
                ' only when the trigger is found and no reconnect is running.
                If InStr(Current_Titel.ToLower(), Reconnect_Trigger.ToLower(), CompareMethod.Binary) And Not is_reconnected Then

                    ' The current volume is saved so the reopened stream can get it back. If the
                    ' read fails, it stays 0 and the new stream is set silent.
                    Dim volume As Single = 0

                    If Bass.BASS_ChannelGetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, volume) Then
                        Console.WriteLine("Volume={0}", volume)
                    End If

                    Bass.BASS_ChannelSlideAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, 0.0F, 2200)

                    Bass.BASS_ChannelStop(Web_Stream)

                    Bass.BASS_StreamFree(Web_Stream)

                    ' The flag must be set before Start_Playing. That method calls back into this
                    ' one with the same title, and the flag sends the nested call to the Else
                    ' branch, which clears it, instead of reconnecting again.
                    is_reconnected = True

                    Start_Playing()

                    ' Overrides the volume Start_Playing applied with the one read before the
                    ' reconnect.
                    Bass.BASS_ChannelSetAttribute(Web_Stream, BASSAttribute.BASS_ATTRIB_VOL, volume)

                Else

                    is_reconnected = False

                End If

            End If

            Ticker1.MarqueeText = Current_Titel

            ' Keeps the tray tooltip within the length limit NotifyIcon.Text enforces by cutting
            ' the title to 60 characters.
            If Len(Current_Titel) >= 60 Then
                NotifyIcon1.Text = Strings.Left(Current_Titel, 60)
            Else
                NotifyIcon1.Text = Current_Titel
            End If

        End If

    End Sub

    ''' <summary>
    ''' Steps forward through Stream_URL with wrap-around: with three URLs, index 2 goes back to 0.
    ''' A single URL leaves the index unchanged and the stream is not restarted.
    ''' </summary>
    Private Sub Set_Next_Stream_Index()

        If Stream_URL.Length <> 1 Then
            Curent_Stream_Index = Curent_Stream_Index + 1

            If Curent_Stream_Index > Stream_URL.Length - 1 Then

                Curent_Stream_Index = 0

            End If


            Start_Playing()

        End If
    End Sub

    ''' <summary>
    ''' Steps back without wrap-around: from the first station the index stays 0, and the method
    ''' returns without restarting the stream.
    ''' </summary>
    Private Sub Set_prev_Stream_Index()

        If Stream_URL.Length <> 1 Then

            Curent_Stream_Index = Curent_Stream_Index - 1

            If Curent_Stream_Index < 0 Then

                Curent_Stream_Index = 0
                Exit Sub

            End If
            ' Resets an index that was already past the end of the list, such as one restored from
            ' settings, before the stream is opened.
            If Curent_Stream_Index > Stream_URL.Length - 1 Then

                Curent_Stream_Index = 0

            End If


            Start_Playing()

        End If
    End Sub


    Private Sub P_button_back_MouseHover(sender As Object, e As EventArgs) Handles P_button_back.MouseHover
        P_button_back.BackgroundImage = Images(9)
    End Sub

    Private Sub P_button_back_MouseLeave(sender As Object, e As EventArgs) Handles P_button_back.MouseLeave
        P_button_back.BackgroundImage = Images(8)
    End Sub

    Private Sub P_button_next_MouseHover(sender As Object, e As EventArgs) Handles P_button_next.MouseHover
        P_button_next.BackgroundImage = Images(11)
    End Sub

    Private Sub P_button_next_MouseLeave(sender As Object, e As EventArgs) Handles P_button_next.MouseLeave
        P_button_next.BackgroundImage = Images(10)
    End Sub

    Private Sub P_button_back_Click(sender As Object, e As EventArgs) Handles P_button_back.Click
        Set_prev_Stream_Index()
    End Sub

    Private Sub P_Min_Click(sender As Object, e As EventArgs) Handles P_Min.Click
        Me.Hide()
    End Sub

    Private Sub P_button_next_Click(sender As Object, e As EventArgs) Handles P_button_next.Click
        Set_Next_Stream_Index()
    End Sub

    Private Sub P_Min_MouseHover(sender As Object, e As EventArgs) Handles P_Min.MouseHover
        P_Min.BackgroundImage = Images(13)
    End Sub


    Private Sub Menu_Item_Settings_Click(sender As Object, e As EventArgs) Handles Menu_Item_Settings.Click
        Dim Settings As Settings
        Settings = New Settings
        Settings.ShowDialog()
    End Sub

    Private Sub P_Custom_1_Click(sender As Object, e As EventArgs) Handles P_Custom_1.Click
        ' Hands the configured string to the shell, so a URL opens in the default browser.
        System.Diagnostics.Process.Start(Custom_Link_1)
    End Sub

    Private Sub P_Min_MouseLeave(sender As Object, e As EventArgs) Handles P_Min.MouseLeave
        P_Min.BackgroundImage = Images(12)
    End Sub

    Private Sub P_Custom_1_MouseHover(sender As Object, e As EventArgs) Handles P_Custom_1.MouseHover
        P_Custom_1.BackgroundImage = Images(15)
    End Sub

    Private Sub P_Custom_2_Click(sender As Object, e As EventArgs) Handles P_Custom_2.Click
        System.Diagnostics.Process.Start(Custom_Link_2)
    End Sub

    Private Sub P_Custom_1_MouseLeave(sender As Object, e As EventArgs) Handles P_Custom_1.MouseLeave
        P_Custom_1.BackgroundImage = Images(14)

    End Sub

    Private Sub P_Custom_2_MouseHover(sender As Object, e As EventArgs) Handles P_Custom_2.MouseHover
        P_Custom_2.BackgroundImage = Images(17)

    End Sub

    Private Sub P_Custom_2_MouseLeave(sender As Object, e As EventArgs) Handles P_Custom_2.MouseLeave
        P_Custom_2.BackgroundImage = Images(16)

    End Sub

    Private Sub Form1_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

    End Sub
End Class
