Imports System.IO
Imports Xunit

Public Class JalvodexAnotoMemoryTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own GUID-named temp folder;
    ''' the trailing separator lets paths be joined by plain concatenation.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    ''' <summary>
    ''' Writes the pen memory to pen.txt and converts it with nbSecPcPen 3600, creator code "JAL"
    ''' and an empty trace level.
    ''' </summary>
    Private Function Convert(ByVal converter As JalvodexAnotoMemory, ByVal penMemory As String) As Object
        Directory.CreateDirectory(folder & "out")
        Directory.CreateDirectory(folder & "backup")
        File.WriteAllText(folder & "pen.txt", penMemory)
        Return converter.WRITE(folder & "pen.txt", folder & "out" & Path.DirectorySeparatorChar, folder & "backup" & Path.DirectorySeparatorChar, 3600, "model", "name", "JAL", "creator", "api", "1.0", "")
    End Function

    <Fact>
    Public Sub WriteTurnsEveryPageIntoAJalvodexFileAndABackup()
        Dim converter As New JalvodexAnotoMemory()
        Dim result = Convert(converter, "pen P-1" & vbLf &
            "page 1.2.3.4" & vbLf & "stroke 1000 100 250" & vbLf & "10.6 20.2 120 0" & vbLf & "11 21.5 130 13" & vbLf &
            "stroke 1000 102 0" & vbLf & "30 40 90 5" & vbLf &
            "page 1.2.3.5" & vbLf & "stroke 1001 160 0" & vbLf & "5 5 60 0" & vbLf)

        Assert.Equal(0, result)
        Assert.Equal("P-1", converter.GetPenId())
        Assert.Equal(2, converter.GetNbPages())
        Assert.Equal(2, converter.GetNbJalvodexFilesCreated())
        ' The expected stamps match each page's first systemSecond plus the 3600 passed as
        ' nbSecPcPen: 1000 + 3600 s is 01:16:40 and 1001 + 3600 s is 01:16:41 on 1970-01-01.
        Dim first = folder & "out" & Path.DirectorySeparatorChar & "JAL  Jalvodex 19700101011640.jalvodex"
        Dim second = folder & "out" & Path.DirectorySeparatorChar & "JAL  Jalvodex 19700101011641.jalvodex"
        Assert.Equal(first & ";" & second & ";", converter.GetListFichiers())
        Dim lines = File.ReadAllLines(first)
        Assert.Equal("[HEADER]", lines(0))
        Assert.Contains("UID=19700101011640-P-1", lines)
        Assert.Contains("PageId=1.2.3.4", lines)
        Dim data = lines.Skip(Array.IndexOf(lines, "[DATA]") + 1).ToArray()
        ' Force is the last column, and "0 0 0" closes each stroke; 1755 is 102 s 0 ms less the
        ' first stroke's 100 s 250 ms, plus the point's delta of 5.
        Assert.Equal(New String() {"31 60 0 120", "33 64 13 130", "0 0 0", "90 120 1755 90", "0 0 0", "0 0 0"}, data)
        Assert.Equal(2, Directory.GetFiles(folder & "backup").Length)
        ' The backup name begins with the same stamp and pen id as the UID.
        Assert.Equal(File.ReadAllText(second), File.ReadAllText(Directory.GetFiles(folder & "backup", "19700101011641-P-1 - *").Single()))
    End Sub

    <Fact>
    Public Sub WriteReturnsOneWithTheReasonOnBadInput()
        Dim converter As New JalvodexAnotoMemory()
        Assert.Equal(1, converter.WRITE(folder & "missing.txt", folder, folder, 0, "", "", "", "", "", "", ""))
        Assert.Contains("missing.txt", converter.GetErrormessage())

        ' The same converter is reused; a page without strokes still counts as a page but yields
        ' no file and a return of 1.
        Assert.Equal(1, Convert(converter, "pen P-1" & vbLf & "page 1.2.3.4" & vbLf))
        Assert.Equal(1, converter.GetNbPages())
        Assert.Equal(0, converter.GetNbJalvodexFilesCreated())
        Assert.NotEqual("", converter.GetErrormessage())
    End Sub

    <Fact>
    Public Sub VersionAndPenRequestServiceAnswer()
        Dim converter As New JalvodexAnotoMemory()
        Assert.Equal("1.3(21-jun-2011)", converter.GetVersion())
        Assert.Equal("OK", converter.TestAnotoServicePenRequest())
    End Sub
End Class
