' Reads a pen data file with the pen library, splits it into pages, and writes each page as a text
' .jalvodex file. Each file has a [HEADER] of key=value lines and a [DATA] section of points, and
' is then copied to a backup folder. Callers run WRITE, then read the outcome through the public
' fields or the Get functions, which only return what the last WRITE stored. The penRequest and
' file fields are recreated on every WRITE call, so only the result fields carry over between
' calls.
Imports System
Imports System.IO
Imports Anoto.Common
Imports Anoto.Service
Imports Anoto.Util
Public Class JalvodexAnotoMemory
   Dim currentFileName As String
    Dim penRequest As Anoto.Service.PenRequest
    Dim file As Anoto.Util.File
    ''' <summary>
    ''' Result fields filled by WRITE. errorMessage, listFichiers and nbJalvodexFilesCreated are
    ''' reset at its start, while penId and nbPages keep their old values until the input file has
    ''' been read.
    ''' </summary>
    Public errorMessage As String
    Public penId As String
    Public nbPages As Integer
    Public nbJalvodexFilesCreated As Integer
    ''' <summary>
    ''' Holds each output path followed by a semicolon, e.g. "a.jalvodex;b.jalvodex;", and is empty
    ''' when no page was written.
    ''' </summary>
    Public listFichiers As String

    ''' <summary>
    ''' Returns the version text that WRITE appends to the ApiVersion header line.
    ''' </summary>
    Function GetVersion()
        Dim version As String
        version = "1.3(21-jun-2011)"
        Return version
    End Function

    Function GetPenId()
        Return penId
    End Function

    Function GetErrormessage()
        Return errorMessage
    End Function

    Function GetNbPages()
        Return nbPages
    End Function

    Function GetNbJalvodexFilesCreated()
        Return nbJalvodexFilesCreated
    End Function

    Function GetListFichiers()
        Return listFichiers

    End Function


''' <summary>
''' Only checks that a PenRequestClass can be created. There is no Try here, so a failure is thrown
''' to the caller, and success returns "OK".
''' </summary>
Function TestAnotoServicePenRequest()
        penRequest = New Anoto.Service.PenRequestClass()
        Return "OK"
    End Function


    ''' <summary>
    ''' Converts every page in pgcFile to one .jalvodex file plus a backup copy. Returns 0 on success
    ''' and 1 on any exception, with the message in errorMessage. Files already written stay, and so
    ''' do the entries already added to listFichiers.
    ''' </summary>
    Function WRITE(ByVal pgcFile As String, ByVal outDirectory As String, ByVal outBackupDirectory As String, ByVal nbSecPcPen As Integer, ByVal penModel As String, ByVal penName As String, ByVal creatorCode As String, ByVal creatorName As String, ByVal apiVersion As String, ByVal jalvodexVersion As String, ByVal traceLevel As String)
        Dim system_second As DateTime
        Dim jalvodexFileName As String
        Dim fichier As StreamWriter
        Dim uid As String
        Dim name As String
        Dim currentPage As Anoto.Common.Page
        Dim minut As Long
        Dim milli As Long
        Dim currentStroke As PenStroke
        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim duration As Long
        Dim newDelta As Long


        ' Reset before the Try so a failure reports only this call's message, files and count.
        errorMessage = ""
        listFichiers = ""
        nbJalvodexFilesCreated = 0
        Try

            Dim fileData As Object

            file = New Anoto.Util.FileClass()
            penRequest = New Anoto.Service.PenRequestClass()

            fileData = file.Read(pgcFile)

            ' The raw file contents are handed to the PenRequest, which then exposes the pen id
            ' and the pages with their strokes.
            penRequest.Initialize(fileData)

            penId = penRequest.PenId

            nbPages = penRequest.Pages.Count

            If Not (penRequest Is Nothing) Then

             For Each currentPage In penRequest.Pages


                    ' Page time is the Unix epoch plus the SystemSecond of stroke Item(1) plus
                    ' nbSecPcPen seconds, e.g. SystemSecond 3600 with nbSecPcPen 60 gives
                    ' 01:01:00.
                    system_second = New DateTime(1970, 1, 1)
                    system_second = system_second.AddSeconds(currentPage.PenStrokes.Item(1).SystemSecond)
                    system_second = system_second.AddSeconds(nbSecPcPen)

                    ' The name is the creator code, two spaces, Jalvodex and the page time to the
                    ' second. outDirectory is concatenated as is, so it must end with a path
                    ' separator.
                    name = CreatorCode & "  " & "Jalvodex" & " " & system_second.ToString("yyyyMMddHHmmss")
                    jalvodexFileName = outDirectory & name & ".jalvodex"

                    ' The path is listed before the writer opens it, so if opening or writing
                    ' fails the path is still in listFichiers.
                    listFichiers = listFichiers & jalvodexFileName & ";"
                    fichier = New System.IO.StreamWriter(jalvodexFileName)

                    ' UID joins the page time and the pen id with a hyphen. It also starts the
                    ' backup file name.
                    uid = system_second.ToString("yyyyMMddHHmmss") & "-" & penRequest.PenId


                    fichier.WriteLine("[HEADER]")
                    fichier.WriteLine("Format=Jalvodex")
                    fichier.WriteLine("FormatVersion=1.0")
                    fichier.WriteLine("Creator=" & CreatorCode)
                    fichier.WriteLine("CreatorName=" & creatorName)
                    fichier.WriteLine("SourceFile=" & pgcFile)
                    fichier.WriteLine("SourceType=" & "PGC")
                    fichier.WriteLine("CreationDate=" & System.DateTime.Now.ToString("yyyyMMddHHmmss"))
                    fichier.WriteLine("DrawingDate=" & system_second.ToString("yyyyMMdd"))
                    fichier.WriteLine("DrawingTime=" & system_second.ToString("HH:mm:ss"))
                    fichier.WriteLine("UID=" & uid)
                    ' Documents the scaling done in the data loop: coordinates are multiplied by 3
                    ' and times are unchanged.
                    fichier.WriteLine("AdjustmentFromSource=X*3 Y*3 T*1")
                    fichier.WriteLine("InputDeviceType=Anoto Memory Pen")
                    fichier.WriteLine("InputDeviceModel=" & penModel)
                    fichier.WriteLine("InputDeviceId=" & penRequest.PenId)
                    fichier.WriteLine("InputDeviceName=" & penName)
                    fichier.WriteLine("PageId=" & currentPage.PageAddress)
                    fichier.WriteLine("ContainsPressure=1")
                    fichier.WriteLine("ContainsPointTime=1")
                    fichier.WriteLine("SheetHeight=2970")
                    fichier.WriteLine("SheetWidth=2100")
                    fichier.WriteLine("Rotation=0")
                    fichier.WriteLine("ApiVersion=" & apiVersion & ",JalvodexAnotoMemoryDll:" + GetVersion())
                    fichier.WriteLine("JalvodexVersionCopyFromPen=" & jalvodexVersion)
                    ' Debug lines are written only when traceLevel contains an uppercase T, since
                    ' String.Contains is case-sensitive.
                    If traceLevel.Contains("T") Then
                        fichier.WriteLine("DebugStartSecond()=" & currentPage.PenStrokes.Item(1).StartSecond.ToString())
                        fichier.WriteLine("DebugSystemSecond()=" & currentPage.PenStrokes.Item(1).SystemSecond.ToString())
                        fichier.WriteLine("DebugDiffSecPcPen=" & nbSecPcPen.ToString())
                    End If
                    fichier.WriteLine("")

                    fichier.WriteLine("[DATA]")
                    ' minut holds the start of the page's first stroke in milliseconds, so each
                    ' stroke's offset milli is measured from it.
                    minut = 0

                    For Each currentStroke In currentPage.PenStrokes

                        If minut = 0 Then
                            minut = currentStroke.StartSecond * 1000 + currentStroke.StartMillisecond
                        End If
                        ' E.g. a first stroke at 10 s 250 ms gives minut 10250, and a stroke at 12
                        ' s 100 ms then gets milli 1850.
                        milli = (currentStroke.StartSecond * 1000 + currentStroke.StartMillisecond - minut)

                        duration = currentStroke.Duration

                        ' DeltaTime values are summed per stroke, so point times count up from the
                        ' stroke's own offset; deltas 0, 15, 15 on that stroke give 1850, 1865,
                        ' 1880.
                        newDelta = 0

                        For i = 0 To currentStroke.X.Length - 1

                            ' Int rounds down, so a coordinate of 12.7 becomes 38 after scaling by
                            ' 3.
                            x = Int(currentStroke.X.GetValue(i) * 3)
                            y = Int(currentStroke.Y.GetValue(i) * 3)

                            newDelta = newDelta + currentStroke.DeltaTime(i)

                            ' Each point line is "x y time force", separated by spaces.
                            fichier.Write(x)
                            fichier.Write(" ")
                            fichier.Write(y)
                            fichier.Write(" ")

                            fichier.Write(milli + newDelta)

                            fichier.Write(" ")
                            fichier.Write(currentStroke.Force.GetValue(i))
                            fichier.WriteLine()

                        Next i

                        ' "0 0 0" ends a stroke, and the second one after the loop ends the page's
                        ' data.
                        fichier.WriteLine("0 0 0")

                    Next

                    fichier.WriteLine("0 0 0")

                    ' The file is closed before the copy so the backup gets its complete contents.
                    fichier.Close()

                    ' The page is counted once its file is closed but before the backup copy, so a
                    ' page whose backup fails still counts.
                    nbJalvodexFilesCreated = nbJalvodexFilesCreated + 1


                'Creation du fichier de backup

                FileCopy(jalvodexFileName, outBackupDirectory & uid & " - " & System.DateTime.Now.ToString("yyyyMMddHHmmss") & " - " & name & ".jalvodex")


                Next currentPage

            End If

        Catch e As Exception
            errorMessage = e.Message
            ' Closes a writer left open by a failed page. fichier is Nothing if the failure came
            ' before any writer was opened, and closing an already closed writer does nothing.
            If Not (fichier Is Nothing) Then fichier.Close()
            Return (1)
        End Try

        Return (0)

    End Function


End Class
