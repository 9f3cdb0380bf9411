' Wraps the ANSI Windows profile functions so that ColumnHandler.txt can be read as an INI file.
' It also declares the routines exported by HitFileProperty.dll for reading, setting and removing
' file properties. ReadKeyValueStr is the read path that Application uses: it builds the file path
' from the install folder and returns the text of one key.
Imports System.IO
Imports System.IO.Path
Module DefDeclare
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer


    Public Declare Sub SetProperty Lib "HitFileProperty.dll" (ByVal strFileName As String, ByVal strProperty As Object, ByVal strValue As String)
    Public Declare Function GetProperty Lib "HitFileProperty.dll" (ByVal strFileName As String, ByVal strProperty As Object) As String
    ''' <summary>
    ''' The property is marshaled as a VARIANT, and the result comes back as an ANSI string through
    ''' the by-reference argument.
    ''' </summary>
    Public Declare Sub GetProperty3 Lib "HitFileProperty.dll" (ByVal strFileName As String, <MarshalAs(UnmanagedType.Struct)> ByVal strProperty As Object, <MarshalAs(UnmanagedType.LPStr)> ByRef retString As String)
    Public Declare Function GetPropertyArray Lib "HitFileProperty.dll" (ByVal strFileName As String, ByRef strName As Object, ByRef strVal As Object) As Long
    Public Declare Sub RemoveProperty Lib "HitFileProperty.dll" (ByVal strFileName As String, ByVal strProperty As Object)


    Public Function ReadKeyValueStr(ByVal sInstallPath As String, ByVal Section As String, ByVal sKey As String, Optional ByVal sDefault As String = "") As String
        Dim value As String = ""
        Dim File As String

        File = System.IO.Path.Combine(sInstallPath, "ColumnHandler.txt")

        If File <> "" Then
            Dim temp As String
            ' The 255-character buffer bounds the value that can be read. The API writes the text
            ' followed by a null character and truncates longer values to fit.
            temp = Space(255)
            ' sDefault is returned when the section or key is missing, which is how callers
            ' detect an undefined entry.
            GetPrivateProfileString(Section, sKey, sDefault, temp, Len(temp), File)
            ' Keeps only the text before the first null. For example, for the value "Author", temp
            ' starts with "Author" and then Chr(0), so InStr returns 7 and Left takes 6
            ' characters.
            value = Left(temp, InStr(temp, Chr(0)) - 1)
        End If
        Return value
    End Function


End Module
