' Converts a pen-memory file with JalvodexAnotoMemory and prints what it tells.
' Arguments: pgcFile outDirectory outBackupDirectory nbSecPcPen penModel penName creatorCode
'            creatorName apiVersion jalvodexVersion traceLevel
Module Program
    ''' <summary>
    ''' Returns WRITE's result as the process exit code, so a caller sees 0 on success and 1 on
    ''' failure, as the tests expect, or 2 when the arguments are wrong.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        ' Exactly eleven arguments are needed, one for each WRITE parameter in order; any other
        ' count prints the usage line and returns 2 without converting.
        If args.Length <> 11 Then
            Console.WriteLine("usage: JalvodexExample.exe pgcFile outDirectory outBackupDirectory nbSecPcPen penModel penName creatorCode creatorName apiVersion jalvodexVersion traceLevel")
            Return 2
        End If
        Dim converter As New JalvodexAnotoMemory.JalvodexAnotoMemory()
        ' CInt throws on a non-numeric nbSecPcPen before WRITE runs; the getters below report the
        ' state this call leaves.
        Dim result = converter.WRITE(args(0), args(1), args(2), CInt(args(3)), args(4), args(5), args(6), args(7), args(8), args(9), args(10))
        Console.WriteLine("WRITE returned " & result)
        Console.WriteLine("Version: " & converter.GetVersion())
        Console.WriteLine("Pen: " & converter.GetPenId())
        Console.WriteLine("Pages: " & converter.GetNbPages())
        Console.WriteLine("Files created: " & converter.GetNbJalvodexFilesCreated())
        Console.WriteLine("Files: " & converter.GetListFichiers())
        Console.WriteLine("Error: " & converter.GetErrormessage())
        Return result
    End Function
End Module
