''' <summary>
''' Checks Functions both directly and by its ProgId: settings written under a fresh subkey of the
''' current user's SOFTWARE\norteNix\Webradio key, which is then deleted, and the lists the class
''' builds from files placed beside its assembly.
''' </summary>
Public Class FunctionsTests

    Private ReadOnly functions As New Functions()
    Private ReadOnly folder As String = IO.Path.GetDirectoryName(GetType(Functions).Assembly.Location)

    ''' <summary>
    ''' Puts the same files into the folder beside webradio.dll, then gives the job's list sorted.
    ''' </summary>
    Private Function Listed(ByVal folderName As String, ByVal job As Func(Of String)) As String()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, folderName))
        For Each name In {"b.jpg", "a.bmp", "c.xml", "d.txt"}
            IO.File.WriteAllText(IO.Path.Combine(folder, folderName, name), "")
        Next
        ' The job returns one comma-separated string, sorted here so order doesn't matter.
        Dim names = job().Split(","c)
        Array.Sort(names)
        Return names
    End Function

    <Fact>
    Public Sub CreatesByProgId()
        Assert.IsType(Of Functions)(CreateObject("Webradio.Functions"))
    End Sub

    <Fact>
    Public Sub StoresAndReadsBackSettings()
        ' A new GUID as subkey keeps each run apart from earlier values.
        Dim path = Guid.NewGuid().ToString()
        Try
            Assert.Equal("", functions.SetRegValue(path, "Volume", "80"))
            Assert.Equal("80", functions.GetRegValue(path, "Volume"))
            Assert.Equal("", functions.GetRegValue(path, "Never"))
            Assert.Equal("", functions.GetRegValue(path & "\Never", "Volume"))
            ' An empty reply means success, and a Nothing value must produce some other text.
            Assert.NotEqual("", functions.SetRegValue(path, "Volume", Nothing))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\norteNix\Webradio\" & path)
        End Try
    End Sub

    <Fact>
    Public Sub ListsBackgrounds()
        ' Of the four files, only the .bmp and .jpg count.
        Assert.Equal({"a.bmp", "b.jpg"}, Listed("Background", AddressOf functions.GetBackground))
    End Sub

    <Fact>
    Public Sub ListsLanguagesWithoutExtension()
        ' Only c.xml counts, shown without its extension.
        Assert.Equal({"c"}, Listed("Languages", AddressOf functions.GetLanguages))
    End Sub

End Class
