' Stand-in for the Anoto Generic Streamer SDK (Anoto.GenericStreamer), whose pens and device can't be
' had here. PenManager raises the pen events on its own thread from pen data in plain text: the file
' that the environment variable ANOTO_PEN_DATA names, else standard input. One event a line; blank
' lines and whatever follows a # are skipped; times are stamped here, in milliseconds since 1970 UTC.
'   connect <serial> <penType> <name>       PenConnected (penType: Computer, Paper or Plastic); the
'                                           pid counts the connections from 1
'   coord <serial> <page> <x> <y> <force> [<tip> [<angle>]]
'                                           NewCoordinate; tip is a PenTipType name, Ballpoint when
'                                           left out; angle is an eraser's direction in degrees
'   up <serial>                             PenUp, with the tip of the pen's last coordinate
'   battery <serial>                        PenBatteryWarning
'   disconnect <serial>                     PenDisconnected
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Anoto.GenericStreamer

    Public Enum PenType
        Computer
        Paper
        Plastic
    End Enum

    Public Enum PenTipType
        Ballpoint
        Marker
        SMALL_ERASER_TIP
        LARGE_ERASER_TIP
    End Enum

    Public Delegate Sub _IPenManagerEvents_NewCoordinateEventHandler(ByVal penSerial As String, ByVal penType As PenType, ByVal time As ULong, ByVal pageAddress As String, ByVal x As Integer, ByVal y As Integer, ByVal force As Byte, ByVal penTip As Byte)

    Public Delegate Sub _IPenManagerEvents_PenConnectedEventHandler(ByVal penSerial As String, ByVal penType As PenType, ByVal time As ULong, ByVal penName As String, ByVal pid As UShort)

    Public Delegate Sub _IPenManagerEvents_PenDisconnectedEventHandler(ByVal penSerial As String, ByVal penType As PenType, ByVal time As ULong)

    Public Delegate Sub _IPenManagerEvents_PenUpEventHandler(ByVal penSerial As String, ByVal penType As PenType, ByVal time As ULong, ByVal penTip As Byte, ByVal eraser As Boolean)

    Public Delegate Sub _IPenManagerEvents_PenBatteryWarningEventHandler(ByVal penSerial As String, ByVal penType As PenType, ByVal time As ULong)

    Public Class PenManager
        Public Event NewCoordinate As _IPenManagerEvents_NewCoordinateEventHandler
        Public Event PenConnected As _IPenManagerEvents_PenConnectedEventHandler
        Public Event PenDisconnected As _IPenManagerEvents_PenDisconnectedEventHandler
        Public Event PenUp As _IPenManagerEvents_PenUpEventHandler
        Public Event PenBatteryWarning As _IPenManagerEvents_PenBatteryWarningEventHandler

        Private Class Pen
            Public Type As PenType
            Public Tip As PenTipType
            Public DirX As Double = 1
            Public DirY As Double
        End Class

        Private ReadOnly pens As New Dictionary(Of String, Pen)
        Private connections As UShort
        Private replay As Thread
        Private stopping As Boolean

        Public Sub Start()
            Dim path As String = Environment.GetEnvironmentVariable("ANOTO_PEN_DATA")
            Dim input As TextReader = If(String.IsNullOrEmpty(path), Console.In, New StreamReader(path))
            stopping = False
            replay = New Thread(Sub() Run(input))
            replay.IsBackground = True
            replay.Start()
        End Sub

        Public Sub [Stop]()
            stopping = True
        End Sub

        ''' <summary>Waits until all of the pen data has been replayed, or the manager was stopped.</summary>
        Public Sub WaitForInputEnd()
            replay.Join()
        End Sub

        ''' <summary>The direction of the pen's eraser at its last coordinate, as a unit vector.</summary>
        Public Sub GetEraserDirection(ByVal penSerial As String, <Out()> ByRef dirX As Double, <Out()> ByRef dirY As Double)
            dirX = pens(penSerial).DirX
            dirY = pens(penSerial).DirY
        End Sub

        Private Sub Run(ByVal input As TextReader)
            Using input
                Dim line As String = input.ReadLine()
                While Not stopping AndAlso line IsNot Nothing
                    Dim fields As String() = line.Split("#"c)(0).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
                    If fields.Length > 0 Then Raise(fields, CULng(DateTimeOffset.UtcNow.ToUnixTimeMilliseconds()))
                    line = input.ReadLine()
                End While
            End Using
        End Sub

        Private Sub Raise(ByVal fields As String(), ByVal time As ULong)
            Dim serial As String = fields(1)
            Select Case fields(0)
                Case "connect"
                    connections = connections + 1US
                    pens(serial) = New Pen With {.Type = CType([Enum].Parse(GetType(PenType), fields(2)), PenType)}
                    RaiseEvent PenConnected(serial, pens(serial).Type, time, fields(3), connections)
                Case "coord"
                    Dim pen As Pen = pens(serial)
                    pen.Tip = If(fields.Length > 6, CType([Enum].Parse(GetType(PenTipType), fields(6)), PenTipType), PenTipType.Ballpoint)
                    If fields.Length > 7 Then
                        Dim angle As Double = Double.Parse(fields(7), CultureInfo.InvariantCulture) * Math.PI / 180
                        pen.DirX = Math.Cos(angle)
                        pen.DirY = Math.Sin(angle)
                    End If
                    RaiseEvent NewCoordinate(serial, pen.Type, time, fields(2), Integer.Parse(fields(3)), Integer.Parse(fields(4)), Byte.Parse(fields(5)), CByte(pen.Tip))
                Case "up"
                    Dim tip As PenTipType = pens(serial).Tip
                    RaiseEvent PenUp(serial, pens(serial).Type, time, CByte(tip), tip = PenTipType.SMALL_ERASER_TIP OrElse tip = PenTipType.LARGE_ERASER_TIP)
                Case "battery"
                    RaiseEvent PenBatteryWarning(serial, pens(serial).Type, time)
                Case "disconnect"
                    RaiseEvent PenDisconnected(serial, pens(serial).Type, time)
                    pens.Remove(serial)
                Case Else
                    Throw New FormatException("Unknown pen event: " & fields(0))
            End Select
        End Sub
    End Class

End Namespace
