' Stands in for the AutoUpdater.NET library, which can't be had here. It offers only what
' Update_Module uses: Start reads the update XML in the background and raises CheckForUpdateEvent
' on the thread that called Start, once its message loop runs; DownloadUpdate fetches the file.
' XML form: <item><version>2.0.0.0</version><url>...</url><changelog>...</changelog></item>

Public Class UpdateInfoEventArgs
    Inherits EventArgs

    ' Nothing where the XML couldn't be had.
    Public CurrentVersion As Version
    Public InstalledVersion As Version
    Public ChangelogURL As String
    Public DownloadURL As String
    Public IsUpdateAvailable As Boolean

End Class

Public NotInheritable Class AutoUpdater

    Public Delegate Sub CheckForUpdateEventHandler(args As UpdateInfoEventArgs)

    ' Declared for the host's AddHandler; the stand-in never exits the program itself.
    Public Shared Event ApplicationExitEvent As Action
    Public Shared Event CheckForUpdateEvent As CheckForUpdateEventHandler

    Public Shared Mandatory As Boolean
    Public Shared DownloadPath As String

    Public Shared Sub Start(url As String)

        ' The event must come later on this thread, never inside Start. A plain
        ' SynchronizationContext (Mono leaves one after Application.Run) would post to the thread
        ' pool, so it is treated like none.
        Dim context As SynchronizationContext = SynchronizationContext.Current
        If context Is Nothing OrElse context.GetType() Is GetType(SynchronizationContext) Then
            context = New WindowsFormsSynchronizationContext()
        End If

        ' Under a test runner there is no entry assembly.
        Dim program As [Assembly] = [Assembly].GetEntryAssembly()
        If program Is Nothing Then program = [Assembly].GetCallingAssembly()

        ThreadPool.QueueUserWorkItem(Sub(state) Check(url, context, program))

    End Sub

    Private Shared Sub Check(url As String, context As SynchronizationContext, program As [Assembly])

        Dim args As New UpdateInfoEventArgs
        args.InstalledVersion = program.GetName().Version

        Try
            Dim xml As New XmlDocument
            Using client As New WebClient
                xml.LoadXml(client.DownloadString(url))
            End Using
            args.CurrentVersion = New Version(xml.SelectSingleNode("item/version").InnerText.Trim())
            args.DownloadURL = xml.SelectSingleNode("item/url").InnerText.Trim()
            args.ChangelogURL = xml.SelectSingleNode("item/changelog").InnerText.Trim()
            args.IsUpdateAvailable = args.CurrentVersion > args.InstalledVersion
        Catch
            args.CurrentVersion = Nothing
            args.IsUpdateAvailable = False
        End Try

        context.Post(Sub(state) RaiseEvent CheckForUpdateEvent(args), Nothing)

    End Sub

    Public Shared Function DownloadUpdate(args As UpdateInfoEventArgs) As Boolean

        ' Running the installer is the host's part.
        Dim fileName As String = Path.Combine(DownloadPath, Path.GetFileName(New Uri(args.DownloadURL).LocalPath))
        Using client As New WebClient
            client.DownloadFile(args.DownloadURL, fileName)
        End Using
        Return File.Exists(fileName)

    End Function

End Class
