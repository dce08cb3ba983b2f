' Reads the player's settings from an INI file into module-wide public fields, and provides the
' helpers used to show them. Read_INI fills the fields from the MAIN, SKIN and CUSTOM sections. It
' can resolve a .pls playlist to its first stream, converts the spectrum colours and loads the
' skin images into Images in a fixed order. Check_INI must run after Read_INI, because it ends the
' program when no stream URL was found. HexToColor, Load_Image and PGB_Set_Color are independent
' helpers for form code; PGB_Set_Color is the only caller of the SendMessage import.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Net.WebClient
Imports System.IO

Module Modul_Global
    ''' <summary>
    ''' Win32 SendMessage import with plain integer parameters; PGB_Set_Color uses it to send a
    ''' message straight to a progress bar's window handle.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Int32
    ''' <summary>
    ''' Stays Nothing until Read_INI runs, then holds the stream URLs split on ';'. Check_INI reads
    ''' its Length, so it must not be called before Read_INI.
    ''' </summary>
    Public Stream_URL() As String
    Public Curent_Stream_Index As Integer = 0

    Public Cover_URL As String = ""

    ''' <summary>
    ''' Set only when the Dev_Mode entry is exactly "1"; any other text, including "true", leaves it
    ''' False.
    ''' </summary>
    Public DEV_MODE As Boolean = False
    Public Inifile_name As String = ""

    Public Player_Width As Integer = 0
    Public Player_Height As Integer = 0
    Public Titelbar_Height As Integer = 0
    Public Close_Button_Width As Integer = 0
    Public Close_Button_Height As Integer = 0
    Public Close_Button_X As Integer = 0
    Public Close_Button_Y As Integer = 0
    Public Min_Button_Width As Integer = 0
    Public Min_Button_Height As Integer = 0
    Public Min_Button_X As Integer = 0
    Public Min_Button_Y As Integer = 0

    Public Artist_X As Integer = 0
    Public Artist_Y As Integer = 0
    Public Artist_Color As String = "#ffffff"

    Public Titel_X As Integer = 0
    Public Titel_Y As Integer = 0
    Public Titel_Heigh As Integer = 0
    Public Titel_Width As Integer = 0
    Public Titel_Color As String = "#ffffff"
    Public Titel_BackColor As String

    Public Cover_X As Integer = 0
    Public Cover_Y As Integer = 0
    ''' <summary>
    ''' The 130 defaults survive only when the SKIN Cover entry does not give four comma-separated
    ''' values.
    ''' </summary>
    Public Cover_Width As Integer = 130
    Public Cover_Height As Integer = 130

    Public Stream_Info_X As Integer = 0
    Public Stream_Info_Y As Integer = 0
    Public Stream_Info_Color As String = "#ffffff"
    Public Stream_Info_BackColor As String

    Public Time_X As Integer = 0
    Public Time_Y As Integer = 0
    Public Time_Color As String = "#ffffff"
    Public Time_BackColor As String

    Public Volume_X As Integer = 0
    Public Volume_Y As Integer = 0
    Public Volume_Width As Integer = 0
    Public Volume_Height As Integer = 0
    Public Volume_Value As Integer = 0

    Public Play_Button_X As Integer = 0
    Public Play_Button_Y As Integer = 0
    Public Play_Button_Width As Integer = 0
    Public Play_Button_Height As Integer = 0

    Public Stop_Button_X As Integer = 0
    Public Stop_Button_Y As Integer = 0
    Public Stop_Button_Width As Integer = 0
    Public Stop_Button_Height As Integer = 0

    Public Spectrum_X As Integer = 0
    Public Spectrum_Y As Integer = 0
    Public Spectrum_Width As Integer = 0
    Public Spectrum_Height As Integer = 0
    Public Spectrum_Color1 As String = "#ffffff"
    Public Spectrum_Color2 As String = "#ffffff"
    Public Spectrum_Color_Background As String = "#ffffff"

    Public Station_Name_X As Integer = 0
    Public Station_Name_Y As Integer = 0
    Public Station_Name_Width As Integer = 0
    Public Station_Name_Height As Integer = 0
    Public Station_Name_Color As String = "#ffffff"
    Public Station_Name_BackColor As String
    Public Station_Name As String

    ''' <summary>
    ''' Filled only by Set_Image, one entry per call, so positions match the order of the Set_Image
    ''' calls in Read_INI.
    ''' </summary>
    Public Images As New List(Of Image)
    Public Current_Titel As String = "   "

    Public Station_Back_Button_X As Integer = 0
    Public Station_Back_Button_Y As Integer = 0
    Public Station_Back_Button_Width As Integer = 0
    Public Station_Back_Button_Height As Integer = 0

    Public Station_Next_Button_X As Integer = 0
    Public Station_Next_Button_Y As Integer = 0
    Public Station_Next_Button_Width As Integer = 0
    Public Station_Next_Button_Height As Integer = 0

    Public Custom_Button_1_X As Integer = 0
    Public Custom_Button_1_Y As Integer = 0
    Public Custom_Button_1_Width As Integer = 0
    Public Custom_Button_1_Height As Integer = 0
    Public Custom_Button_2_X As Integer = 0
    Public Custom_Button_2_Y As Integer = 0
    Public Custom_Button_2_Width As Integer = 0
    Public Custom_Button_2_Height As Integer = 0

    Public Custom_Link_1 As String = ""
    Public Custom_Link_2 As String = ""

    ''' <summary>
    ''' Parsed once in Read_INI from Spectrum_Color1/2; changing those strings later does not update
    ''' these values.
    ''' </summary>
    Public RGB_Spectrum_Color1 As Color
    Public RGB_Spectrum_Color2 As Color

    Public Image_Close_Button_Normal As Image
    Public Image_Close_Button_Over As Image

    Public Last_Titel As String
    Public Last_Artist As String

    Public Reconnect_Trigger As String

    ''' <summary>
    ''' Downloads the playlist text and parses it as an in-memory INI. It returns the File1 entry of
    ''' the [playlist] section, so only the first stream of a playlist is used. If that entry is
    ''' missing, the result is "", which later leaves Stream_URL empty.
    ''' </summary>
    Private Function Get_Strem_From_Pls(Filename As String)
        Using WebClient1 As New System.Net.WebClient
            Dim dl = WebClient1.DownloadString(Filename)
            Dim memIniFile As New memIni
            memIniFile.LoadFromString(dl)
            Return memIniFile.ReadString("playlist", "File1", "")
        End Using
    End Function

    ''' <summary>
    ''' Must run before Check_INI and before any code reads the layout fields. Most SKIN geometry
    ''' keeps its previous value when its entry is malformed, so a second call keeps old values for
    ''' bad entries.
    ''' </summary>
    Public Sub Read_INI()
        Dim ini As New INIDatei(Inifile_name)
        Dim tmp As String
        Dim value_array As String()

        ' Resolving the .pls playlist happens before the split, so a playlist gives a single URL.
        ' The extension check ignores case: ".PLS" matches too.
        tmp = ini.WertLesen("MAIN", "StreamURL", "https://stream.laut.fm/examplestation", 1024)
        Dim ext As String = Path.GetExtension(tmp)
        If ext.ToLower = ".pls" Then tmp = Get_Strem_From_Pls(tmp)

        ' Empty pieces are dropped, so "a;;b;" gives two URLs, "a" and "b", and an empty setting
        ' gives a zero-length array.
        Stream_URL = tmp.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

        tmp = ini.WertLesen("MAIN", "Dev_Mode", "0", 1024)
        If tmp = "1" Then
            DEV_MODE = True
        Else
            DEV_MODE = False
        End If

        Cover_URL = ini.WertLesen("MAIN", "Cover_URL", "", 1024)


        ' The integer defaults and the returned value are converted on assignment to Integer; a
        ' non-numeric entry raises a conversion error here.
        Player_Width = ini.WertLesen("SKIN", "Player_Width", 400, 1024)
        Player_Height = ini.WertLesen("SKIN", "Player_Height", 200, 1024)
        Titelbar_Height = ini.WertLesen("SKIN", "Titelbar_Height", 10, 1024)

        ' The default "0," splits into two parts ("0" and ""), so a missing entry fails the
        ' four-value check and the fields keep their previous values. The order in the INI is
        ' X,Y,Width,Height, whatever order the assignments below use.
        value_array = Load_Parameters(ini, "Close_Button", "0,")
        If value_array.Length = 4 Then
            Close_Button_Width = Int(value_array(2))
            Close_Button_Height = Int(value_array(3))
            Close_Button_X = Int(value_array(0))
            Close_Button_Y = Int(value_array(1))
        End If


        value_array = Load_Parameters(ini, "Min_Button", "0,")
        If value_array.Length = 4 Then
            Min_Button_Width = Int(value_array(2))
            Min_Button_Height = Int(value_array(3))
            Min_Button_X = Int(value_array(0))
            Min_Button_Y = Int(value_array(1))
        End If

        value_array = Load_Parameters(ini, "Titel", "0,")
        If value_array.Length = 4 Then
            Titel_X = Int(value_array(0))
            Titel_Y = Int(value_array(1))
            Titel_Width = Int(value_array(2))
            Titel_Heigh = Int(value_array(3))
        End If

        Titel_Color = ini.WertLesen("SKIN", "Titel_Color", "#ffffff", 1024)
        Titel_BackColor = ini.WertLesen("SKIN", "Titel_BackColor", "", 1024)

        value_array = Load_Parameters(ini, "Cover", "0,")
        If value_array.Length = 4 Then
            Cover_X = Int(value_array(0))
            Cover_Y = Int(value_array(1))
            Cover_Width = Int(value_array(2))
            Cover_Height = Int(value_array(3))
        End If

        value_array = Load_Parameters(ini, "Stream_Info", "0,0")
        ' Here there is no length check: only X and Y are used, so the entry needs at least two
        ' values; a missing entry reads as 0,0.
        Stream_Info_X = Int(value_array(0))
        Stream_Info_Y = Int(value_array(1))

        Stream_Info_Color = ini.WertLesen("SKIN", "Stream_Info_Color", "#ffffff", 1024)
        Stream_Info_BackColor = ini.WertLesen("SKIN", "Stream_Info_BackColor", "", 1024)

        value_array = Load_Parameters(ini, "Time", "0,0")
        Time_X = Int(value_array(0))
        Time_Y = Int(value_array(1))

        Time_Color = ini.WertLesen("SKIN", "Time_Color", "#ffffff", 1024)
        Time_BackColor = ini.WertLesen("SKIN", "Time_BackColor", "", 1024)


        value_array = Load_Parameters(ini, "Volume", "0,")
        If value_array.Length = 4 Then
            Volume_X = Int(value_array(0))
            Volume_Y = Int(value_array(1))
            Volume_Width = Int(value_array(2))
            Volume_Height = Int(value_array(3))

            ' Volume_Value is read only when the Volume geometry is valid; otherwise it keeps its
            ' previous value, 0 on the first call.
            Volume_Value = ini.WertLesen("SKIN", "Volume_Value", 300, 1024)
        End If

        value_array = Load_Parameters(ini, "Play_Button", "0,")
        If value_array.Length = 4 Then
            Play_Button_X = Int(value_array(0))
            Play_Button_Y = Int(value_array(1))
            Play_Button_Width = Int(value_array(2))
            Play_Button_Height = Int(value_array(3))
        End If

        value_array = Load_Parameters(ini, "Stop_Button", "0,")
        If value_array.Length = 4 Then
            Stop_Button_X = Int(value_array(0))
            Stop_Button_Y = Int(value_array(1))
            Stop_Button_Width = Int(value_array(2))
            Stop_Button_Height = Int(value_array(3))
        End If

        value_array = Load_Parameters(ini, "Station_Name", "0,")
        If value_array.Length = 4 Then
            Station_Name_X = Int(value_array(0))
            Station_Name_Y = Int(value_array(1))
            Station_Name_Width = Int(value_array(2))
            Station_Name_Height = Int(value_array(3))
        End If

        Station_Name_Color = ini.WertLesen("SKIN", "Station_Name_Color", "#ffffff", 1024)
        Station_Name_BackColor = ini.WertLesen("SKIN", "Station_Name_BackColor", "", 1024)

        value_array = Load_Parameters(ini, "Spectrum", "0,")
        If value_array.Length = 4 Then
            Spectrum_X = Int(value_array(0))
            Spectrum_Y = Int(value_array(1))
            Spectrum_Width = Int(value_array(2))
            Spectrum_Height = Int(value_array(3))
        End If

        Spectrum_Color1 = ini.WertLesen("SKIN", "Spectrum_Color1", "#ffffff", 1024)
        Spectrum_Color2 = ini.WertLesen("SKIN", "Spectrum_Color2", "#ffffff", 1024)
        Spectrum_Color_Background = ini.WertLesen("SKIN", "Spectrum_Color_Background", "#ffffff", 1024)
        ' Spectrum_Color_Background is not converted here and stays a string for its users.
        RGB_Spectrum_Color1 = HexToColor(Spectrum_Color1)
        RGB_Spectrum_Color2 = HexToColor(Spectrum_Color2)


        value_array = Load_Parameters(ini, "Station_Back_Button", "0,")
        If value_array.Length = 4 Then
            Station_Back_Button_Width = Int(value_array(2))
            Station_Back_Button_Height = Int(value_array(3))

            Station_Back_Button_X = Int(value_array(0))
            Station_Back_Button_Y = Int(value_array(1))
        End If

        value_array = Load_Parameters(ini, "Station_Next_Button", "0,")
        If value_array.Length = 4 Then
            Station_Next_Button_Width = Int(value_array(2))
            Station_Next_Button_Height = Int(value_array(3))

            Station_Next_Button_X = Int(value_array(0))
            Station_Next_Button_Y = Int(value_array(1))
        End If

        value_array = Load_Parameters(ini, "Custom_Button_1", "0,")
        If value_array.Length = 4 Then
            Custom_Button_1_Width = Int(value_array(2))
            Custom_Button_1_Height = Int(value_array(3))

            Custom_Button_1_X = Int(value_array(0))
            Custom_Button_1_Y = Int(value_array(1))
        End If

        value_array = Load_Parameters(ini, "Custom_Button_2", "0,")
        If value_array.Length = 4 Then
            Custom_Button_2_Width = Int(value_array(2))
            Custom_Button_2_Height = Int(value_array(3))

            Custom_Button_2_X = Int(value_array(0))
            Custom_Button_2_Y = Int(value_array(1))
        End If

        ' The call order fixes each image's index in Images: background is 0, close_button_normal
        ' 1, close_button_over 2, and so on. Each call adds exactly one image, so a missing file
        ' never shifts later indexes. Reordering these calls moves every later index. A second
        ' reading (Dev_Mode) starts the list anew.
        Images.Clear()
        Set_Image("background")
        Set_Image("close_button_normal")
        Set_Image("close_button_over")
        Set_Image("play_button_normal")
        Set_Image("play_button_over")
        Set_Image("stop_button_normal")
        Set_Image("stop_button_over")
        Set_Image("titelbar")
        Set_Image("sender_back_button_norm")
        Set_Image("sender_back_button_over")
        Set_Image("sender_next_button_norm")
        Set_Image("sender_next_button_over")
        Set_Image("min_button_normal")
        Set_Image("min_button_over")
        Set_Image("custom_1_Button_normal")
        Set_Image("custom_1_Button_over")
        Set_Image("custom_2_Button_normal")
        Set_Image("custom_2_Button_over")

        ' The three CUSTOM entries default to "" and are stored without any checks.
        Reconnect_Trigger = ini.WertLesen("CUSTOM", "Reconnect_Trigger", "", 1024)
        Custom_Link_1 = ini.WertLesen("CUSTOM", "Custom_Link_1", "", 1024)
        Custom_Link_2 = ini.WertLesen("CUSTOM", "Custom_Link_2", "", 1024)
    End Sub

    ''' <summary>
    ''' Splits the SKIN entry on commas without trimming or converting, so " 10" stays " 10" until
    ''' Int converts it. A value with an extra comma gives five parts and fails the callers'
    ''' four-value checks.
    ''' </summary>
    Private Function Load_Parameters(ini As INIDatei, name As String, def_value As String)
        Return ini.WertLesen("SKIN", name, def_value, 1024).Split(",")
    End Function

    ''' <summary>
    ''' End stops the whole process at once after the message box closes, so no form closing code
    ''' runs. A list of only separators, such as ";;", also counts as empty.
    ''' </summary>
    Public Sub Check_INI()
        If Stream_URL.Length = 0 Then
            MsgBox("No Stream URL found")
            End
        End If
    End Sub


    Public Sub Load_Image(ImageName As String, Pbox As PictureBox)
        ' BaseDirectory already ends with a separator, so this builds <app
        ' folder>\skin\<name>.png.
        Dim Image_Path As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory & "skin", ImageName & ".png")
        Try
            ' The image is copied into a new Bitmap so the copy stays valid after the Using block
            ' closes the stream and releases the file.
            Using fs = New FileStream(Image_Path, FileMode.Open, FileAccess.Read), img = Image.FromStream(fs)
                Pbox.BackgroundImage = New Bitmap(img)
            End Using
        Catch ex As Exception
            ' On any failure the error is shown with the full path and the PictureBox keeps its
            ' previous background.
            MessageBox.Show("Filename: " & Image_Path & Environment.NewLine & Environment.NewLine & "Exception: " & ex.ToString, "Error Opening Image File")
        End Try
    End Sub

    Public Sub Set_Image(ImageName As String)
        Dim Image_Path As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory & "skin", ImageName & ".png")
        Try
            ' A missing or unreadable file adds the built-in error image instead, so the call
            ' still adds exactly one entry.
            Images.Add(Image.FromFile(Image_Path))
        Catch ex As Exception
            Images.Add(My.Resources._error)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts "#rrggbb" or "#rgb", with or without '#', and returns an opaque colour. Any other
    ''' length after '#' is removed gives black (0,0,0), and non-hex digits make Integer.Parse
    ''' throw.
    ''' </summary>
    Public Function HexToColor(hexColor As String) As Color
        ' Replace removes every '#', not only a leading one, so "#ff#0000" becomes "ff0000".
        If (hexColor.IndexOf("#"c) <> -1) Then
            hexColor = hexColor.Replace("#", "")
        End If

        Dim r As Integer = 0
        Dim g As Integer = 0
        Dim b As Integer = 0
        If (hexColor.Length = 6) Then
            r = Integer.Parse(hexColor.Substring(0, 2), Globalization.NumberStyles.AllowHexSpecifier)
            g = Integer.Parse(hexColor.Substring(2, 2), Globalization.NumberStyles.AllowHexSpecifier)
            b = Integer.Parse(hexColor.Substring(4, 2), Globalization.NumberStyles.AllowHexSpecifier)
        ElseIf (hexColor.Length = 3) Then
            r = Integer.Parse(hexColor(0).ToString() + hexColor(0).ToString(), Globalization.NumberStyles.AllowHexSpecifier)
            g = Integer.Parse(hexColor(1).ToString() + hexColor(1).ToString(), Globalization.NumberStyles.AllowHexSpecifier)
            b = Integer.Parse(hexColor(2).ToString() + hexColor(2).ToString(), Globalization.NumberStyles.AllowHexSpecifier)
        End If

        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' Picks a state from how full the bar is and sends it as wParam. For Maximum 300 the
    ''' thresholds are 100 and 200: Value 50 gives 2, 150 gives 3, 250 gives 1, and a full bar (300)
    ''' keeps 0.
    ''' </summary>
    Public Sub PGB_Set_Color(ByVal PGB As ProgressBar)

        Dim STATE As Integer = 0
        Dim VAL As Integer = PGB.Value

        ' CInt rounds the thirds: for Maximum 100 the limits are 33 and 67, so Value 66 still
        ' gives 3.
        If VAL < CInt(PGB.Maximum / 3 * 1) Then
            STATE = 2
        ElseIf VAL < CInt(PGB.Maximum / 3 * 2) Then
            STATE = 3
        ElseIf VAL < (PGB.Maximum) Then
            STATE = 1
        End If

        ' The handle must exist, so this works only after the ProgressBar has been created on a
        ' form.
        SendMessage(PGB.Handle, 1040, STATE, 0)

    End Sub

End Module
