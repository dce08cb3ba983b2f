Imports System.IO
Imports System.Net.NetworkInformation


Module Update_Module
    ''' <summary>
    ''' Default update host; Check_Update may replace it before any request is built, and both the
    ''' notification URL and the update XML URL are built from it.
    ''' </summary>
    Public Update_URL As String = "https://downloads.streamhost.example" ' Updateserver
    Public Update_Produkt As String = "streamplayer" ' Program\project
    Public Update_XML As String = "update.xml" ' File

    ''' <summary>
    ''' These four fields carry data to and from the Form_Update dialog. Application_Update fills
    ''' them before showing it and reads Dialog_Make_Update after it closes.
    ''' </summary>
    Public Dialog_Old_version As String = ""
    Public Dialog_New_version As String = ""
    Public Dialog_Make_Update As Boolean = False
    Public Dialog_Release As String = ""

    Friend Sub Send_Update_Notification()

        ' Notify Package-Update
        Dim ver As String = ""
        Dim MAC As String = ""
        MAC = Get_Mac()

        ver = My.Application.Info.Version.ToString

        Dim startInfostring As String = Update_Produkt & "##" & ver & "##" & MAC

        Dim key As String = "UPDATE_KEY_PLACEHOLDER"
        ' Encrypt already returns Base64, so the posted value is Base64 applied twice over the XOR
        ' bytes. Decrypt removes only one layer.
        Dim enc As String = ToBase64(Encrypt(startInfostring, key))

        Dim url As String = Update_URL & "/index.php?package=update"

        Try

            Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(url)
            Dim encoding As System.Text.UTF8Encoding = New System.Text.UTF8Encoding
            ' Base64 can contain "+", "/" and "=", which would be changed in a form-encoded body,
            ' so the value is escaped.
            Dim postData As String = "version=" & Uri.EscapeDataString(enc)
            Dim byteData() As Byte = encoding.GetBytes(postData)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = byteData.Length

            Dim response As System.Net.WebResponse
            ' The body must be written before GetResponse sends the request. ContentLength was set
            ' from the same byte array, so the two agree.
            Using postStream As System.IO.Stream = request.GetRequestStream
                postStream.Write(byteData, 0, byteData.Length)
            End Using

            ' The response is only closed, never read. The empty Catch means a failed notification
            ' never reaches the caller.
            response = request.GetResponse()
            response.Close()

        Catch

        End Try

    End Sub

    Friend Sub Check_Update()

        ' Update Host
        If System.Diagnostics.Debugger.IsAttached Then
            ' A debugged run targets the local host unless the environment variable below
            ' overrides it.
            Update_URL = "http://192.168.0.21/streamhost/" ' Updateserver
        End If
        ' UPDATE_URL, where set, points the update host at another server, such as the stand-in of stubs/.
        If Environment.GetEnvironmentVariable("UPDATE_URL") <> "" Then Update_URL = Environment.GetEnvironmentVariable("UPDATE_URL")

        Send_Update_Notification()

        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' With a CheckForUpdateEvent handler attached, AutoUpdater.NET leaves the result to
        ' Application_Update instead of showing its own prompt.
        AddHandler AutoUpdaterDotNET.AutoUpdater.ApplicationExitEvent, AddressOf Application_Exit
        AddHandler AutoUpdaterDotNET.AutoUpdater.CheckForUpdateEvent, AddressOf Application_Update

        AutoUpdaterDotNET.AutoUpdater.Mandatory = True
        AutoUpdaterDotNET.AutoUpdater.DownloadPath = Environment.CurrentDirectory
        AutoUpdaterDotNET.AutoUpdater.Start(Update_URL & "/software_updates/" & Update_Produkt & "/" & Update_XML)

    End Sub

    ''' <summary>
    ''' Joins the physical addresses of every interface that is not loopback or tunnel, separated by
    ''' "|", in enumeration order. It returns "" when no interface qualifies.
    ''' </summary>
    Private Function Get_Mac()

        Dim getMAC As String = ""

        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            ' Skip loopback and tunnel interfaces
            If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback _
        AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Tunnel _
               Then
                ' MAC-Adresse für Rückgabe speichern 
                If getMAC = "" Then
                    getMAC = nic.GetPhysicalAddress().ToString()
                Else
                    getMAC = getMAC & "|" & nic.GetPhysicalAddress().ToString()
                End If
            End If
            nic = Nothing
        Next

        Return getMAC

    End Function

    Friend Sub Application_Exit()

        ' Notify Package-Update
        Send_Update_Notification()

    End Sub

    Friend Sub Application_Update(args As AutoUpdaterDotNET.UpdateInfoEventArgs)

        Console.WriteLine("CheckForUpdateEventHandler")

        ' A Nothing CurrentVersion means no update information arrived, so nothing is done.
        If IsNothing(args.CurrentVersion) = False Then
            Dialog_Old_version = args.InstalledVersion.ToString
            Dialog_New_version = args.CurrentVersion.ToString
            ' Reset before the dialog opens, so the update only proceeds if the flag is True once
            ' ShowDialog returns.
            Dialog_Make_Update = False
            Dialog_Release = args.ChangelogURL

            If args.IsUpdateAvailable Then
                Dim dialog_update As New Form_Update
                dialog_update.ShowDialog()

                If Dialog_Make_Update = True Then
                    Try
                        Form1.Cursor = Cursors.WaitCursor

                        ' On a True result the tray icon is disposed so it does not stay in the
                        ' notification area, then End stops the process at once.
                        If AutoUpdaterDotNET.AutoUpdater.DownloadUpdate(args) Then
                            ' Notify Package-Update
                            Send_Update_Notification()
                            Form1.NotifyIcon1.Dispose()
                            End
                        End If

                    Catch exception As Exception
                        MsgBox(Form1.Text & ": " & exception.Message, MsgBoxStyle.Exclamation, "AutoUpdaterCheckForUpdateEvent")
                    Finally
                        Form1.Cursor = Cursors.Default
                    End Try

                    ' Reached only when DownloadUpdate returns False or throws.
                    Application.Exit()
                End If
            End If

        End If

    End Sub

    Public Function ToBase64(ByVal sText As String) As String

        ' Encoding.Default is the system ANSI code page, so FromBase64 restores the text only on a
        ' machine with the same code page.
        Return Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(sText))

    End Function

    Public Function FromBase64(ByVal sText As String) As String

        Dim byteData As Byte() = Convert.FromBase64String(sText)
        Return System.Text.Encoding.Default.GetString(byteData)

    End Function

    Public Function Decrypt(ByVal enc As String, ByVal key As String) As String

        Dim tmp As String = ""

        ' One Base64 layer is removed here. The XOR loop below is its own inverse, so
        ' Decrypt(Encrypt(s, k), k) returns s.
        enc = System.Text.Encoding.Default.GetString(Convert.FromBase64String(enc))

        For i As Integer = 0 To enc.Length - 1
            ' The key repeats through i Mod key.Length. An empty key makes Mod divide by zero and
            ' throw.
            tmp += Chr(Asc(enc.Substring(i, 1)) Xor Asc(key.Substring(i Mod key.Length, 1)))
        Next

        Return tmp

    End Function

    Public Function Encrypt(ByVal dec As String, ByVal key As String) As String

        Dim tmp As String = ""

        For i As Integer = 0 To dec.Length - 1
            tmp += Chr(Asc(dec.Substring(i, 1)) Xor Asc(key.Substring(i Mod key.Length, 1)))
        Next

        tmp = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(tmp))
        Return tmp

    End Function

    ''' <summary>
    ''' Each argument is a decimal character code. For example, AscToString("72", "105") gives "Hi".
    ''' </summary>
    Public Function AscToString(ParamArray nAsc() As String) As String
        Dim s As String
        Dim i As Integer
        s = ""
        For i = 0 To UBound(nAsc)
            s = s & Chr(CInt(nAsc(i)))
        Next i
        AscToString = s
    End Function

End Module
