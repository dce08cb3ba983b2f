''' <summary>
''' Reads and writes one INI file through memIni. The file is read once when the object is made;
''' each WertSchreiben saves it at once.
''' </summary>
Public Class INIDatei

    Private ReadOnly Dateiname As String
    Private ReadOnly Ini As New memIni

    Public Sub New(Dateiname As String)
        Me.Dateiname = Dateiname
        ' A missing file reads as empty, so every key gives its default and a first write creates it.
        If System.IO.File.Exists(Dateiname) Then
            Ini.LoadFromFile(Dateiname)
        Else
            Ini.LoadFromString("")
        End If
    End Sub

    ''' <summary>
    ''' The key's value, or Standardwert where the section or key is missing. Groesse, the buffer
    ''' size of the callers, sets no limit here.
    ''' </summary>
    Public Function WertLesen(Sektion As String, Schluessel As String, Standardwert As String, Groesse As Integer) As String
        Return Ini.ReadString(Sektion, Schluessel, Standardwert)
    End Function

    Public Sub WertSchreiben(Sektion As String, Schluessel As String, Wert As String)
        Ini.WriteString(Sektion, Schluessel, Wert)
        Ini.SaveToFile(Dateiname)
    End Sub

End Class
