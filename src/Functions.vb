' Stores and reads string values under a fixed per-user registry path, and lists the background
' images and language files in folders beside the running assembly, for callers reached through
' COM. The registry methods share one key field, and each method opens, uses and closes it within
' one call. The folder methods return their results as one comma-separated string.
Option Explicit On

Imports System.IO

Imports Microsoft.Win32

''' <summary>
''' Each GUID constant below fixes the identity that COM callers bind to, so changing one breaks
''' existing registrations.
''' </summary>
<ComClass(Functions.ClassId, Functions.InterfaceId, Functions.EventsId)> _
Public Class Functions

    Public Const ClassId As String = "C41354EF-8EB5-403F-B64E-953145471DA4"
    Public Const InterfaceId As String = "28928710-D7E8-43FC-B1FE-D0DDACDCA7C0"
    Public Const EventsId As String = "41D5E93E-0DF5-424F-A064-FBA8275A9A7E"

    Dim regKey As RegistryKey

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns "" on success, or the exception message on failure. If the subkey is missing it is
    ''' created first, so a new Path works on its first write.
    ''' </summary>
    Public Function SetRegValue(ByVal Path As String, ByVal Key As String, ByVal Value As String) As String
        Try
            SetRegValue = ""

            regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\norteNix\Webradio\" & Path, True)
            If regKey Is Nothing Then
                regKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\norteNix\Webradio\" & Path)
            End If
            If Not (regKey Is Nothing) Then
                regKey.SetValue(Key, Value)
                regKey.Close()
            End If

        Catch ex As Exception
            SetRegValue = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when either the subkey or the value is missing, because the value is read with ""
    ''' as its default.
    ''' </summary>
    Public Function GetRegValue(ByVal Path As String, ByVal valueName As String) As String
        regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\norteNix\Webradio\" & Path, True)
        If Not (regKey Is Nothing) Then
            GetRegValue = regKey.GetValue(valueName, "").ToString
            regKey.Close()
        Else
            GetRegValue = ""
        End If
    End Function

    Public Function GetBackground() As String
        Try
            Dim FileEntries() As String
            Dim everyentry As String
            Dim checkextension As String
            Dim checkfile As System.IO.FileInfo
            Dim folderPath As String
            GetBackground = ""
            ' The Replace is case-sensitive and removes every occurrence of "webradio.dll" in the
            ' path; for example "C:\App\webradio.dll" becomes "C:\App\Background\".
            folderPath = System.Reflection.Assembly.GetExecutingAssembly.Location.Replace("webradio.dll", "") & "Background\"
            FileEntries = Directory.GetFiles(folderPath)
            For Each everyentry In FileEntries
                checkfile = New System.IO.FileInfo(everyentry)
                checkextension = GetExtension(checkfile)
                ' The comparison ignores case, so ".JPG" files are listed too.
                If checkextension = ".bmp" OrElse checkextension = ".jpg" Then
                    GetBackground = GetBackground & GetFileName(checkfile) & ","
                End If
            Next
            ' Drops the trailing comma, so "a.jpg,b.bmp," becomes "a.jpg,b.bmp". With no matches,
            ' Remove(-1, 1) throws, a message box is shown, and "" is returned.
            GetBackground = GetBackground.Remove(Len(GetBackground) - 1, 1)
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Critical, "Webradio")
        End Try
    End Function

    Public Function GetLanguages() As String
        Try
            Dim FileEntries() As String
            Dim everyentry As String
            Dim checkextension As String
            Dim checkfile As System.IO.FileInfo
            Dim folderPath As String
            GetLanguages = ""
            folderPath = System.Reflection.Assembly.GetExecutingAssembly.Location.Replace("webradio.dll", "") & "Languages\"
            FileEntries = Directory.GetFiles(folderPath)
            For Each everyentry In FileEntries
                checkfile = New System.IO.FileInfo(everyentry)
                checkextension = GetExtension(checkfile)
                If checkextension = ".xml" Then
                    ' Language names are returned without ".xml", so "de.xml" yields "de".
                    GetLanguages = GetLanguages & StripExtension(checkfile) & ","
                End If
            Next
            GetLanguages = GetLanguages.Remove(Len(GetLanguages) - 1, 1)
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Critical, "Webradio")
        End Try
    End Function

    ''' <summary>
    ''' For "en.xml", Name has length 6 and Extension ".xml" has length 4, so Remove(2, 4) leaves
    ''' "en".
    ''' </summary>
    Private Shared Function StripExtension(ByVal fsi As System.IO.FileSystemInfo) As String
        Return fsi.Name.Remove(Len(fsi.Name) - Len(fsi.Extension), Len(fsi.Extension))
    End Function

    Private Shared Function GetFileName(ByVal fsi As System.IO.FileSystemInfo) As String
        Return fsi.Name
    End Function

    ''' <summary>
    ''' Lowercasing the extension here lets callers compare it against lowercase literals only.
    ''' </summary>
    Private Shared Function GetExtension(ByVal fsi As System.IO.FileSystemInfo) As String
        Return LCase(fsi.Extension)
    End Function

End Class
