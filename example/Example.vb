''' <summary>
''' Does a COM client's part: creates Webradio.Functions by its ProgId, late bound, and runs each
''' job. Arguments: path key [value].
''' </summary>
Module Example

    Sub Main(ByVal args() As String)
        Dim functions As Object = CreateObject("Webradio.Functions")
        If args.Length = 3 Then
            Console.WriteLine("SetRegValue: " & functions.SetRegValue(args(0), args(1), args(2)))
        End If
        If args.Length = 2 OrElse args.Length = 3 Then
            Console.WriteLine("GetRegValue: " & functions.GetRegValue(args(0), args(1)))
        End If
        Console.WriteLine("GetBackground: " & functions.GetBackground())
        Console.WriteLine("GetLanguages: " & functions.GetLanguages())
    End Sub

End Module
