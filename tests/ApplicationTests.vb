Imports System.IO
Imports Cylevex.FileProperty
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Each Start call rewrites the same LocalMachine registry value, so the tests need write access
''' there.
''' </summary>
Public Class ApplicationTests
    ' Writes ColumnHandler.txt into a new install folder that the registry names, then starts the
    ' Application as its host does.
    Private Function Start(ByVal data As String) As Application
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' The test's key=value lines are placed under a [Data] section header, joined by a line
        ' feed.
        File.WriteAllText(Path.Combine(folder, "ColumnHandler.txt"), "[Data]" & vbLf & data)
        ' CreateSubKey also opens an existing key, so InstallPath always names the newest folder.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Cylevex\ColumnHandler").SetValue("InstallPath", folder)
        Return New Application()
    End Function

    <Fact>
    Public Sub GetTitleReadsCaption()
        Assert.Equal("Project", Start("Caption = Project").GetTitle())
        ' Without a Caption key, GetTitle returns a fixed German placeholder.
        Assert.Equal("Caption nicht def.", Start("Extension=.DOC").GetTitle())
    End Sub

    <Fact>
    Public Sub GetPropertyValueReadsPropertyOfListedFile()
        Dim app As Application = Start("Extension=.DOC;.XLS" & vbLf & "PropertyName=Project")
        Assert.Equal("Cylevex", app.GetPropertyValue("Project.doc"))
        ' The .txt extension is not in the semicolon-separated list, so the value is empty.
        Assert.Equal("", app.GetPropertyValue("ColumnHandler.txt"))
    End Sub

    <Fact>
    Public Sub GetPropertyValueNamesMissingKey()
        ' A missing key yields a message naming that key and the settings file.
        Assert.Equal("Extension in der Datei ColumnHandler.txt nicht def.", Start("PropertyName=Project").GetPropertyValue("Project.doc"))
        Assert.Equal("Propertyname in der Datei ColumnHandler.txt nicht def.", Start("Extension=.DOC").GetPropertyValue("Project.doc"))
    End Sub
End Class
