Imports System.Threading

''' <summary>
''' RadioPlayer.exe run as a user runs it, under Mono, driven with xdotool: what ends the program,
''' with a system tray shown, where the program's tray icon docks.
''' </summary>
Public Class ProgramTests
    Inherits Test_Base

    <Fact>
    Public Sub Closing_after_a_drag_saves_the_place_and_ends_the_program()
        ' Each run gets its own folder with the skin, so the user_settings.ini the program writes
        ' there is read back by this test alone.
        Dim folder As String = Copy_Program(True)
        ' The ids of windows already shown with this name are kept, so Find_Window returns only
        ' the new program's window.
        Dim others As String() = Windows("^StreamPlayer$")
        ' A running system tray gives the program's tray icon a place to dock while the window is
        ' driven.
        Using tray As New System_Tray, program As Process = Start_Program(folder, Nothing)
            Dim window As String = Find_Window("^StreamPlayer$", others)
            Dim place As Point = Window_Place(window)
            ' Presses 50,12 inside the window, moves 300 pixels left and up, and releases, so the
            ' window should land 300 pixels left and up from where it was.
            Xdotool("mousemove " & place.X + 50 & " " & place.Y + 12 & " mousedown 1 mousemove " & place.X - 250 & " " & place.Y - 288 & " mouseup 1")
            ' The program may take its time over the queued mouse events.
            Wait_For(Function() Window_Place(window) <> place, 5)
            Dim moved As Point = Window_Place(window)
            Assert.Equal(New Point(place.X - 300, place.Y - 300), moved)

            ' A click 384,12 from the moved window's corner is expected to hit the close button.
            ' The process must then end with code 0 within 10 seconds.
            Xdotool("mousemove " & moved.X + 384 & " " & moved.Y + 12 & " click 1")

            Assert.True(program.WaitForExit(10000))
            Assert.Equal(0, program.ExitCode)
            Dim settings As String = File.ReadAllText(Path.Combine(folder, "user_settings.ini"))
            ' Closing is expected to write the moved place into the folder's user_settings.ini as
            ' Pos_x and Pos_y.
            Assert.Contains("Pos_x=" & moved.X, settings)
            Assert.Contains("Pos_y=" & moved.Y, settings)
        End Using
    End Sub

    <Fact>
    Public Sub Update_laden_downloads_the_update_and_ends_the_program()
        ' Stations starts the server if needed. The notification count before the run lets the
        ' test require exactly two more.
        Dim server As StationServer.StationServer = Stations()
        Dim notifications As Integer = server.Notifications.Count
        Dim folder As String = Copy_Program(True)
        Dim others As String() = Windows("^Update$")
        ' UPDATE_URL points the program at the local server, and the program is expected to show a
        ' dialog titled Update.
        Using tray As New System_Tray, program As Process = Start_Program(folder, "http://127.0.0.1:8765")
            Dim dialog As String = Find_Window("^Update$", others)
            ' The changelog box has the focus; the tab goes on to "Update laden".
            Xdotool("windowfocus --sync " & dialog & " key Tab space")

            Assert.True(program.WaitForExit(10000))
            Assert.Equal(0, program.ExitCode)
            ' The download lands as StreamPlayer_Update.exe in the program's folder.
            Assert.True(File.Exists(Path.Combine(folder, "StreamPlayer_Update.exe")))
            Assert.Equal(notifications + 2, server.Notifications.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Without_skin_ini_the_program_says_so_and_ends()
        ' The folder has no skin, so the program is expected to show a window titled RadioPlayer,
        ' end after Return and print its message on standard output.
        Dim folder As String = Copy_Program(False)
        Dim others As String() = Windows("^RadioPlayer$")
        Using program As Process = Start_Program(folder, Nothing)
            Dim message As String = Find_Window("^RadioPlayer$", others)
            Xdotool("windowfocus --sync " & message & " key Return")

            Assert.True(program.WaitForExit(10000))
            Assert.Contains("Configfile not Found.", program.StandardOutput.ReadToEnd())
        End Using
    End Sub

    ''' <summary>
    ''' The program and its stand-ins in a folder of their own, with or without the skin.
    ''' </summary>
    Private Shared Function Copy_Program(with_skin As Boolean) As String
        ' A random name under the temp path keeps each run's copy apart from the others.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' Copies every DLL from the base directory, plus the program and its config file.
        For Each name As String In Directory.GetFiles(Base_Dir, "*.dll").Concat({Base_Dir & "RadioPlayer.exe", Base_Dir & "RadioPlayer.exe.config"})
            File.Copy(name, Path.Combine(folder, Path.GetFileName(name)))
        Next
        If with_skin Then Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(Base_Dir & "skin", Path.Combine(folder, "skin"))
        Return folder
    End Function

    Private Shared Function Start_Program(folder As String, update_url As String) As Process
        ' Standard output is redirected so the test can read what the program prints.
        Dim start As New ProcessStartInfo("mono", "RadioPlayer.exe") With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True}
        ' With MONO_IOMAP=all, Mono resolves paths written with backslashes or in another case,
        ' such as "skin\skin.ini".
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        ' UPDATE_URL is taken out of the inherited environment and is only set when given, so any
        ' outside value never reaches the program.
        start.EnvironmentVariables.Remove("UPDATE_URL")
        If update_url IsNot Nothing Then start.EnvironmentVariables("UPDATE_URL") = update_url
        Return Process.Start(start)
    End Function

    Private Shared Function Xdotool(arguments As String) As String
        Dim start As New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using tool As Process = Process.Start(start)
            ' The output is read to its end before WaitForExit, so a full pipe cannot keep the
            ' tool from exiting.
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    Private Shared Function Windows(name As String) As String()
        ' xdotool search prints one window id per line. Empty entries are dropped, so no match
        ' gives an empty array.
        Return Xdotool("search --onlyvisible --name " & name).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' The id of a shown window whose name fits and that is not one of the others, waiting up to
    ''' 20 seconds for it.
    ''' </summary>
    Private Shared Function Find_Window(name As String, others As String()) As String
        ' 100 tries, 200 ms apart, give the program about 20 seconds to show its window.
        For tries As Integer = 1 To 100
            Dim found As String() = Windows(name).Except(others).ToArray()
            If found.Length > 0 Then
                ' The half second lets the new window finish showing before input is sent. When
                ' several ids fit, the last one listed is returned.
                Thread.Sleep(500)
                Return found.Last()
            End If
            Thread.Sleep(200)
        Next
        Throw New TimeoutException("No window " & name)
    End Function

    Private Shared Function Window_Place(window As String) As Point
        Dim place As New Point
        ' getwindowgeometry --shell prints KEY=value lines; only the X and Y lines are read.
        For Each line As String In Xdotool("getwindowgeometry --shell " & window).Split(CChar(vbLf))
            If line.StartsWith("X=") Then place.X = CInt(line.Substring(2))
            If line.StartsWith("Y=") Then place.Y = CInt(line.Substring(2))
        Next
        Return place
    End Function

    ''' <summary>
    ''' Debian's trayer on the test display as a desktop's system tray, until it is disposed.
    ''' </summary>
    Private Class System_Tray
        Implements IDisposable

        Private ReadOnly Tray As Process

        Public Sub New()
            Dim others As String() = Windows("^panel$")
            ' trayer runs as a panel 100 by 24 pixels at the top right edge of the display.
            Tray = Process.Start(New ProcessStartInfo("trayer", "--edge top --align right --widthtype pixel --width 100 --height 24") With {.UseShellExecute = False})
            ' Waiting for the panel's window makes sure the tray exists before the program starts.
            Find_Window("^panel$", others)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The tray is killed and awaited before being disposed, so its panel is gone before
            ' the next test looks for windows.
            Tray.Kill()
            Tray.WaitForExit()
            Tray.Dispose()
        End Sub

    End Class

End Class
