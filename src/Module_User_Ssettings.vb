''' <summary>
''' Holds the user's preferences in public module fields and moves them to and from
''' user_settings.ini in the application's base directory through INIDatei. Load_Usersettings fills
''' the fields from the MAIN and POSITION sections. Save_Usersettings writes the same keys back,
''' with flags as "1" or "0", so a save followed by a load returns the same values. Because the
''' fields are Public, any code can read or change them between the two calls.
''' </summary>
Module Module_User_Ssettings
    Public Scroll_Speed As Integer = 10
    Public scroll_left As Boolean
    Public Autostart_Stream As Boolean
    Public Benachrichtigung_Change_Titel As Boolean = False
    Public Always_Top As Boolean
    Public User_volume As Integer
    Public User_start_x As Integer
    Public User_start_Y As Integer

    Public Sub Load_Usersettings()
        Dim settings_file As String = ""
        Dim tmp_string As String = ""
        'variable speicher dir
        settings_file = AppDomain.CurrentDomain.BaseDirectory & "user_settings.ini"

        ' Both subs build the same path, so Load_Usersettings reads the file that
        ' Save_Usersettings wrote. Without that file every field keeps its declared initial value:
        ' Scroll_Speed 10, the flags False and the numbers 0.
        If Not System.IO.File.Exists(settings_file) Then
            Console.WriteLine("Configfile not Found.")
            Exit Sub
        End If

        Dim ini As New INIDatei(settings_file)

        'scroll speed
        tmp_string = ini.WertLesen("MAIN", "Scroll_Speed", "1", 1024)
        ' Any text other than "1" goes through Int, so "12" gives 12. Text that is not a number
        ' makes Int throw, and the keys after this one are then not read.
        If (tmp_string = "1") Then
            Scroll_Speed = 1
        Else
            Scroll_Speed = Int(tmp_string)
        End If

        'scroll left/right
        tmp_string = ini.WertLesen("MAIN", "Scroll_Left", "0", 1024)
        ' Only the exact text "0" reads as False. Any other value, such as "false" or "no", turns
        ' the flag on, and the three flags below follow the same rule.
        If (tmp_string = "0") Then
            scroll_left = False
        Else
            scroll_left = True
        End If

        'autostart stream
        tmp_string = ini.WertLesen("MAIN", "Stream_Autostart", "0", 1024)
        If (tmp_string = "0") Then
            Autostart_Stream = False
        Else
            Autostart_Stream = True
        End If

        'always top
        tmp_string = ini.WertLesen("MAIN", "Always_Top", "0", 1024)
        If (tmp_string = "0") Then
            Always_Top = False
        Else
            Always_Top = True
        End If

        'notification
        tmp_string = ini.WertLesen("MAIN", "Notification", "0", 1024)
        If (tmp_string = "0") Then
            Benachrichtigung_Change_Titel = False
        Else
            Benachrichtigung_Change_Titel = True
        End If

        'volume settings
        tmp_string = ini.WertLesen("MAIN", "Volume", "0", 1024)
        ' Volume and both positions take whatever number the file holds. Non-numeric text makes
        ' Int throw here as well.
        User_volume = Int(tmp_string)

        'start position X
        tmp_string = ini.WertLesen("POSITION", "Pos_x", "0", 1024)
        User_start_x = Int(tmp_string)

        'start position Y
        tmp_string = ini.WertLesen("POSITION", "Pos_y", "0", 1024)
        User_start_Y = Int(tmp_string)
    End Sub

    ''' <summary>
    ''' Writes every field under the section and key name that Load_Usersettings reads, with numbers
    ''' written as their ToString text.
    ''' </summary>
    Public Sub Save_Usersettings()
        Dim settings_file As String = ""
        'variable speicher dir
        settings_file = AppDomain.CurrentDomain.BaseDirectory & "user_settings.ini"

        Dim ini As New INIDatei(settings_file)

        'scroll speed
        ini.WertSchreiben("MAIN", "Scroll_Speed", Scroll_Speed.ToString)

        'scroll left right
        If scroll_left = False Then
            ' Flags are written only as "1" or "0". Load_Usersettings treats "0" as False and
            ' anything else as True, so each flag survives a round trip.
            ini.WertSchreiben("MAIN", "Scroll_Left", "0")
        Else
            ini.WertSchreiben("MAIN", "Scroll_Left", "1")
        End If

        'Autostart Stream
        If Autostart_Stream = False Then
            ini.WertSchreiben("MAIN", "Stream_Autostart", "0")
        Else
            ini.WertSchreiben("MAIN", "Stream_Autostart", "1")
        End If

        'Always top
        If Always_Top = True Then
            ini.WertSchreiben("MAIN", "Always_Top", "1")
        Else
            ini.WertSchreiben("MAIN", "Always_Top", "0")
        End If

        'Notification
        If Benachrichtigung_Change_Titel = True Then
            ini.WertSchreiben("MAIN", "Notification", "1")
        Else
            ini.WertSchreiben("MAIN", "Notification", "0")
        End If

        'volume settings
        ini.WertSchreiben("MAIN", "Volume", User_volume.ToString)

        'start screen position x
        ini.WertSchreiben("POSITION", "Pos_x", User_start_x.ToString)

        'start screen position y
        ini.WertSchreiben("POSITION", "Pos_y", User_start_Y.ToString)
    End Sub

End Module
