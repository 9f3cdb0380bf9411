' Supplies a column caption and, for a given file, one property value to display, both driven by
' the Data section of ColumnHandler.txt. The folder holding that file is read from the registry
' once, when the instance is created. Every lookup then reuses that folder through
' ReadKeyValueStr.
Imports System.IO
Public Class Application
    ''' <summary>
    ''' This is set by the field initializer. It is empty when the registry lookup fails, and
    ''' Path.Combine then yields only the bare file name.
    ''' </summary>
    Dim sInstallPath As String = GetInstallPath()

    Public Function GetPropertyValue(ByVal sFullname As String) As String
        Dim columnText As String
        Dim extensions As String
        Dim extension As String = Path.GetExtension(sFullname)
        Dim PropertyName
        Dim retString As String

        extensions = ReadKeyValueStr(sInstallPath, "Data", "Extension", "-1")
        ' A missing entry returns the "-1" default, so a German message becomes the column text
        ' instead of a value.
        If extensions = "-1" Then
            columnText = "Extension in der Datei ColumnHandler.txt nicht def."
        Else
            PropertyName = ReadKeyValueStr(sInstallPath, "Data", "PropertyName", "-1")
            If PropertyName = "-1" Then
                columnText = "Propertyname in der Datei ColumnHandler.txt nicht def."
            Else
                ' Files whose extension is not in the list get an empty column.
                columnText = ""
                ' A case-insensitive test for a whole item of the ";"-separated list. For example,
                ' ".DOC;.XLS" matches ".xls", but neither ".DO" nor a file without extension.
                If InStr(";" & extensions.ToUpper & ";", ";" & extension.ToUpper & ";") Then
                    FileProperty.GetProperty3(sFullname, PropertyName, retString)
                    columnText = retString
                End If
            End If
        End If
        Return columnText
    End Function

    Public Function GetTitle() As String
        Return ReadKeyValueStr(sInstallPath, "Data", "Caption", "Caption nicht def.")
    End Function

    Private Function GetInstallPath() As String
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Microsoft.Win32.Registry.LocalMachine
            regKey = regKey.OpenSubKey("SOFTWARE\Cylevex\ColumnHandler")
            ' If the subkey is missing, OpenSubKey returns Nothing and this call throws. The Catch
            ' turns that, and any other failure, into an empty path.
            If regKey.GetValue("InstallPath") Is Nothing Then
                regKey.Close()
                Return ""
            End If
            Dim installPath As String = regKey.GetValue("InstallPath").ToString
            regKey.Close()
            Return installPath
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
