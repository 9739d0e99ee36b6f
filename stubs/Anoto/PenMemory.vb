' Stand-in for the Anoto PGC SDK (Anoto.Util, Anoto.Service, Anoto.Common), which can't be had here.
' It reads a pen-memory file written as plain text instead of the pen's own format, one record a line;
' blank lines and whatever follows a # are skipped:
'   pen <penId>
'   page <pageAddress>
'   stroke <systemSecond> <startSecond> <startMillisecond>
'   <x> <y> <force> <deltaTime>        a point of the last stroke (x and y may have decimals)
' Pages and PenStrokes are VB Collections, so their Item starts at 1.
Imports System.Globalization

Namespace Anoto.Util

    Public Interface File
        Function Read(ByVal path As String) As Object
    End Interface

    Public Class FileClass
        Implements File

        ''' <summary>Returns the file's text; a missing file throws FileNotFoundException.</summary>
        Public Function Read(ByVal path As String) As Object Implements File.Read
            Return System.IO.File.ReadAllText(path)
        End Function
    End Class

End Namespace

Namespace Anoto.Service

    Public Interface PenRequest
        Sub Initialize(ByVal data As Object)
        ReadOnly Property PenId As String
        ReadOnly Property Pages As Collection
    End Interface

    Public Class PenRequestClass
        Implements PenRequest

        Private id As String
        Private ReadOnly pageList As New Collection()

        ''' <summary>Parses the text that Anoto.Util.File.Read returned.</summary>
        Public Sub Initialize(ByVal data As Object) Implements PenRequest.Initialize
            Dim page As Anoto.Common.Page = Nothing
            Dim stroke As Anoto.Common.PenStroke = Nothing
            For Each line As String In CStr(data).Split(ControlChars.Lf)
                Dim fields As String() = line.Split("#"c)(0).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length = 0 Then Continue For
                Select Case fields(0)
                    Case "pen"
                        id = fields(1)
                    Case "page"
                        page = New Anoto.Common.Page(fields(1))
                        pageList.Add(page)
                    Case "stroke"
                        stroke = New Anoto.Common.PenStroke(Long.Parse(fields(1)), Long.Parse(fields(2)), Integer.Parse(fields(3)))
                        page.PenStrokes.Add(stroke)
                    Case Else
                        If stroke Is Nothing Then Throw New FormatException("A point comes before any stroke: " & line)
                        stroke.AddPoint(Single.Parse(fields(0), CultureInfo.InvariantCulture), Single.Parse(fields(1), CultureInfo.InvariantCulture), Byte.Parse(fields(2)), Integer.Parse(fields(3)))
                End Select
            Next
        End Sub

        Public ReadOnly Property PenId As String Implements PenRequest.PenId
            Get
                Return id
            End Get
        End Property

        Public ReadOnly Property Pages As Collection Implements PenRequest.Pages
            Get
                Return pageList
            End Get
        End Property
    End Class

End Namespace

Namespace Anoto.Common

    Public Class Page
        Public ReadOnly PageAddress As String
        Public ReadOnly PenStrokes As New Collection()

        Public Sub New(ByVal address As String)
            PageAddress = address
        End Sub
    End Class

    Public Class PenStroke
        Public ReadOnly SystemSecond As Long
        Public ReadOnly StartSecond As Long
        Public ReadOnly StartMillisecond As Integer
        Private ReadOnly xs As New List(Of Single)
        Private ReadOnly ys As New List(Of Single)
        Private ReadOnly forces As New List(Of Byte)
        Private ReadOnly deltas As New List(Of Integer)

        Public Sub New(ByVal systemSecond As Long, ByVal startSecond As Long, ByVal startMillisecond As Integer)
            Me.SystemSecond = systemSecond
            Me.StartSecond = startSecond
            Me.StartMillisecond = startMillisecond
        End Sub

        Friend Sub AddPoint(ByVal x As Single, ByVal y As Single, ByVal force As Byte, ByVal deltaTime As Integer)
            xs.Add(x)
            ys.Add(y)
            forces.Add(force)
            deltas.Add(deltaTime)
        End Sub

        Public ReadOnly Property X As Single()
            Get
                Return xs.ToArray()
            End Get
        End Property

        Public ReadOnly Property Y As Single()
            Get
                Return ys.ToArray()
            End Get
        End Property

        Public ReadOnly Property Force As Byte()
            Get
                Return forces.ToArray()
            End Get
        End Property

        ''' <summary>Milliseconds from the point before (from the stroke's start for point 0).</summary>
        Public Function DeltaTime(ByVal index As Integer) As Integer
            Return deltas(index)
        End Function

        ''' <summary>The stroke's length in milliseconds: the sum of its points' deltas.</summary>
        Public ReadOnly Property Duration As Long
            Get
                Return deltas.Sum()
            End Get
        End Property
    End Class

End Namespace
