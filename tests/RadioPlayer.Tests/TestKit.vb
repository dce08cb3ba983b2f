Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared means of the tests: the stand-in server, a player made as the program makes it, the
''' player's private handlers, message pumping and a watcher that answers modal dialogs.
''' </summary>
Module TestKit

    Public ReadOnly Base_Dir As String = Fixed_Base_Directory()
    Public ReadOnly Settings_File As String = Base_Dir & "user_settings.ini"
    Private Server As StationServer.StationServer

    ' The program joins its paths onto the base directory as "skin\skin.ini", which needs the closing
    ' separator that Mono leaves off in the test runner's application domain.
    Private Function Fixed_Base_Directory() As String
        Dim setup As AppDomainSetup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(AppDomain.CurrentDomain)
        If Not setup.ApplicationBase.EndsWith("/") Then setup.ApplicationBase &= "/"
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    ''' <summary>
    ''' The stand-in server at the address that skin.ini names, started once for the whole run.
    ''' </summary>
    Public Function Stations() As StationServer.StationServer
        If Server Is Nothing Then
            Server = New StationServer.StationServer("http://127.0.0.1:8765/")
            Server.Start()
        End If
        Return Server
    End Function

    ''' <summary>
    ''' Gives the test's thread the Windows Forms context that the program's thread has, in place
    ''' of the test runner's, so that what is posted to it (the update check) comes back here.
    ''' </summary>
    Public Sub As_The_Program_Thread()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    ''' <summary>
    ''' A shown Form1 with no user settings file and the first station selected.
    ''' </summary>
    Public Function New_Player() As RadioPlayer.Form1
        Stations()
        As_The_Program_Thread()
        File.Delete(Settings_File)
        RadioPlayer.Module_User_Ssettings.Autostart_Stream = False
        RadioPlayer.Module_User_Ssettings.User_volume = 0
        RadioPlayer.Module_User_Ssettings.User_start_x = 0
        RadioPlayer.Module_User_Ssettings.User_start_Y = 0
        RadioPlayer.Modul_Global.Curent_Stream_Index = 0
        RadioPlayer.Modul_Global.Last_Titel = ""
        RadioPlayer.Modul_Global.Current_Titel = "   "
        Dim player As New RadioPlayer.Form1
        player.Show()
        Application.DoEvents()
        Return player
    End Function

    ''' <summary>
    ''' Calls one of the form's private event handlers as its control would.
    ''' </summary>
    Public Sub Raise(target As Object, handler As String, Optional e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {target, If(e, EventArgs.Empty)})
    End Sub

    Public Function Stream_Handle(player As RadioPlayer.Form1) As Integer
        Return CInt(GetType(RadioPlayer.Form1).GetField("Web_Stream", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(player))
    End Function

    ''' <summary>
    ''' Pumps messages until the condition holds; False when it doesn't within the time.
    ''' </summary>
    Public Function Wait_For(condition As Func(Of Boolean), seconds As Double) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' What a dialog says: its caption, its controls' texts and, for a message box, its message.
    ''' </summary>
    Public Function Dialog_Text(dialog As Form) As String
        Dim text As String = dialog.Text
        For Each child As Control In dialog.Controls
            text &= vbLf & child.Text
        Next
        For Each field As FieldInfo In dialog.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If field.FieldType Is GetType(String) Then text &= vbLf & CStr(field.GetValue(dialog))
        Next
        Return text
    End Function

End Module

''' <summary>
''' The test classes' base: readies the test domain before a test runs.
''' </summary>
Public MustInherit Class Test_Base
    Protected Sub New()
        Dim ready As String = Base_Dir
    End Sub
End Class

''' <summary>
''' While it lives, hands each modal dialog of this thread to Answer, which reads and closes it.
''' </summary>
Public Class Dialog_Watcher
    Implements IDisposable

    Private WithEvents Check As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
    Private ReadOnly Answer As Action(Of Form)
    Private ReadOnly Noticed As New List(Of Form)
    Private ReadOnly Seen As New List(Of Form)

    Public Sub New(answer As Action(Of Form))
        Me.Answer = answer
    End Sub

    Private Sub Check_Tick(sender As Object, e As EventArgs) Handles Check.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) Not f.IsDisposed AndAlso f.Modal AndAlso f.Visible).ToList()
            ' Mono shows a dialog before its Load has run, so it is answered a tick later.
            If Not Noticed.Contains(dialog) Then
                Noticed.Add(dialog)
            ElseIf Not Seen.Contains(dialog) Then
                Seen.Add(dialog)
                Answer(dialog)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Check.Dispose()
    End Sub

End Class
