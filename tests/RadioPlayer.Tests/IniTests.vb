Imports RadioPlayer

''' <summary>
''' skin.ini and user_settings.ini through INIDatei, and memIni's own calls.
''' </summary>
Public Class IniTests
    Inherits Test_Base

    <Fact>
    Public Sub Read_INI_sets_the_layout_and_keeps_declared_values_for_missing_entries()
        ' Writes a temporary skin with only some of the keys, so one read shows both the values it
        ' sets and the fields it leaves as they were.
        Dim skin As String = Path.GetTempFileName()
        ' Lines end in vbLf alone. StreamURL holds two addresses that are split on ";" into
        ' Stream_URL. The four numbers of a button entry go to X, Y, Width and Height in that
        ' order.
        File.WriteAllText(skin, "[MAIN]" & vbLf & "StreamURL=http://a/one;http://b/two" & vbLf & "Dev_Mode=1" & vbLf &
                          "[SKIN]" & vbLf & "Close_Button=1,2,3,4" & vbLf & "Titel_Color=#123456" & vbLf &
                          "Custom_Button_1=5,6,7,8" & vbLf &
                          "[CUSTOM]" & vbLf & "Reconnect_Trigger=Werbung" & vbLf & "Custom_Link_2=http://c/" & vbLf)
        ' The skin has no Cover_Width entry. Because the field is set to 777 first, finding 777
        ' after the read shows that Read_INI leaves a field alone when its entry is missing.
        Modul_Global.Cover_Width = 777
        ' Read_INI reads whatever file Inifile_name names, so the temporary file is read and the
        ' program's own skin is left as it is.
        Modul_Global.Inifile_name = skin

        Modul_Global.Read_INI()

        Assert.Equal({"http://a/one", "http://b/two"}, Modul_Global.Stream_URL)
        Assert.True(Modul_Global.DEV_MODE)
        Assert.Equal({1, 2, 3, 4}, {Modul_Global.Close_Button_X, Modul_Global.Close_Button_Y, Modul_Global.Close_Button_Width, Modul_Global.Close_Button_Height})
        Assert.Equal({5, 6, 7, 8}, {Modul_Global.Custom_Button_1_X, Modul_Global.Custom_Button_1_Y, Modul_Global.Custom_Button_1_Width, Modul_Global.Custom_Button_1_Height})
        Assert.Equal("#123456", Modul_Global.Titel_Color)
        ' HexToColor takes "#RRGGBB" as three hex pairs: 12, 34 and 56 become red 18, green 52 and
        ' blue 86.
        Assert.Equal(Color.FromArgb(&H12, &H34, &H56), Modul_Global.HexToColor(Modul_Global.Titel_Color))
        Assert.Equal("Werbung", Modul_Global.Reconnect_Trigger)
        Assert.Equal("http://c/", Modul_Global.Custom_Link_2)
        ' Missing entries: the declared value stays, or the default of the call.
        Assert.Equal(777, Modul_Global.Cover_Width)
        Assert.Equal({0, 0, 0, 0}, {Modul_Global.Stream_Info_X, Modul_Global.Stream_Info_Y, Modul_Global.Time_X, Modul_Global.Time_Y})
        ' The skin gives no Player_Width, so 400 is the width the field already held.
        Assert.Equal(400, Modul_Global.Player_Width)
        Assert.Equal("", Modul_Global.Custom_Link_1)
        ' One image a name, the error image where a file is missing.
        Assert.Equal(18, Modul_Global.Images.Count)
        File.Delete(skin)
    End Sub

    <Fact>
    Public Sub User_settings_keep_their_defaults_without_a_file_and_come_back_after_saving()
        ' With no settings file, Load_Usersettings must leave Scroll_Speed at the 10 set just
        ' before it.
        File.Delete(Settings_File)
        Module_User_Ssettings.Scroll_Speed = 10
        Module_User_Ssettings.Load_Usersettings()
        Assert.Equal(10, Module_User_Ssettings.Scroll_Speed)

        ' Each field gets a value that differs from its earlier one, so a field that
        ' Save_Usersettings or Load_Usersettings skipped shows up in the asserts below.
        Module_User_Ssettings.Scroll_Speed = 7
        Module_User_Ssettings.scroll_left = True
        Module_User_Ssettings.Autostart_Stream = True
        Module_User_Ssettings.Always_Top = True
        Module_User_Ssettings.Benachrichtigung_Change_Titel = True
        Module_User_Ssettings.User_volume = 42
        Module_User_Ssettings.User_start_x = 120
        Module_User_Ssettings.User_start_Y = 130
        Module_User_Ssettings.Save_Usersettings()

        ' Every saved field is changed before loading, so the asserted values can only come from
        ' the file.
        Module_User_Ssettings.Scroll_Speed = 1
        Module_User_Ssettings.scroll_left = False
        Module_User_Ssettings.Autostart_Stream = False
        Module_User_Ssettings.Always_Top = False
        Module_User_Ssettings.Benachrichtigung_Change_Titel = False
        Module_User_Ssettings.User_volume = 0
        Module_User_Ssettings.User_start_x = 0
        Module_User_Ssettings.User_start_Y = 0
        Module_User_Ssettings.Load_Usersettings()

        Assert.Equal(7, Module_User_Ssettings.Scroll_Speed)
        Assert.True(Module_User_Ssettings.scroll_left)
        Assert.True(Module_User_Ssettings.Autostart_Stream)
        Assert.True(Module_User_Ssettings.Always_Top)
        Assert.True(Module_User_Ssettings.Benachrichtigung_Change_Titel)
        Assert.Equal(42, Module_User_Ssettings.User_volume)
        Assert.Equal(120, Module_User_Ssettings.User_start_x)
        Assert.Equal(130, Module_User_Ssettings.User_start_Y)
        File.Delete(Settings_File)
        ' The module fields are shared by every test in the run, so Autostart_Stream goes back to
        ' False here.
        Module_User_Ssettings.Autostart_Stream = False
    End Sub

    <Fact>
    Public Sub MemIni_loads_reads_writes_renames_erases_lists_and_saves()
        Dim ini As New memIni
        ' Lines end in CRLF, and "x = 1" has spaces around "=". ReadString still finds x and
        ' returns "1", but ReadSectionValues lists the key as "x " with its space, as asserted
        ' below.
        ini.LoadFromString("[A]" & vbCrLf & "x = 1" & vbCrLf & "y=2" & vbCrLf & "[B]" & vbCrLf & "z=3" & vbCrLf & "q=a=b" & vbCrLf)

        Assert.Equal("1", ini.ReadString("A", "x", "d"))
        Assert.Equal("d", ini.ReadString("A", "missing", "d"))
        Assert.True(ini.KeyExists("A", "y"))
        Assert.True(ini.ValueExsits("B", "3"))
        ' Section C does not exist yet, so the same value is not found there; B becomes C further
        ' down.
        Assert.False(ini.ValueExsits("C", "3"))
        ' A value may hold "=" itself, as an address with a query does.
        Assert.Equal("a=b", ini.ReadString("B", "q"))
        Assert.True(ini.ValueExsits("B", "a=b"))

        Dim sections As New List(Of String)
        ' ReadSelections fills the list passed to it with the section names, in file order.
        ini.ReadSelections(sections)
        Assert.Equal({"A", "B"}, sections)
        Dim keys As New List(Of String)
        ini.ReadSectionValues("A", keys)
        Assert.Equal({"x ", "y"}, keys)
        ' WriteString replaces an existing value here. The write to w in B below adds a key that
        ' was not there before.
        ini.WriteString("A", "x", "9")
        Assert.Equal("9", ini.ReadString("A", "x"))

        ini.WriteString("A", "y", "5")
        ini.WriteString("B", "w", "6")
        Assert.Equal("5", ini.ReadString("A", "y"))
        Assert.Equal("6", ini.ReadString("B", "w"))

        ' RenameKey returns True and keeps the value with the key under its new name. It returns
        ' False when the old key does not exist.
        Assert.True(ini.RenameKey("A", "y", "v"))
        Assert.Equal("5", ini.ReadString("A", "v"))
        Assert.False(ini.RenameKey("A", "nothing", "u"))
        ' After the rename, z and w sit under C. Renaming B a second time fails because B is gone.
        Assert.True(ini.RenameSelection("B", "C"))
        Assert.Equal("3", ini.ReadString("C", "z"))
        Assert.False(ini.RenameSelection("B", "D"))

        Assert.True(ini.EraseKey("C", "w"))
        Assert.False(ini.KeyExists("C", "w"))
        ' EraseSection returns True once for A; the second call finds nothing and returns False.
        Assert.True(ini.EraseSection("A"))
        Assert.False(ini.SelectionExsits("A"))
        Assert.False(ini.EraseSection("A"))

        Dim file_name As String = Path.GetTempFileName()
        ' GetTempFileName has already made the file, so this first save writes over an existing,
        ' empty file.
        Assert.True(ini.SaveToFile(file_name))
        ' A second save writes what was changed since the first.
        ini.WriteString("C", "z", "4")
        Assert.True(ini.SaveToFile(file_name))
        Dim again As New memIni
        ' A fresh memIni loaded from the file sees the second save: z is 4 and section A is gone.
        again.LoadFromFile(file_name)
        Assert.Equal("4", again.ReadString("C", "z"))
        Assert.False(again.SelectionExsits("A"))
        File.Delete(file_name)
        ' LoadFromFile on a deleted path throws FileNotFoundException; it does not load an empty
        ' ini.
        Assert.Throws(Of FileNotFoundException)(Sub() again.LoadFromFile(file_name))
    End Sub

End Class
