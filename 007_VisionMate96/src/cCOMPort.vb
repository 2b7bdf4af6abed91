Imports System.ComponentModel
Imports System.IO.Ports

''' <summary>
''' Sends a rack down a serial port: one line per occupied position, "A01" + delimiter + code
''' (or the code alone), each ended by a carriage return and line feed.
''' </summary>
Public Class cCOMPort
    Private WithEvents oPort As New SerialPort
    Private sPortName As String = "COM1"
    Private iBaudRate As Integer = 9600
    Private sParity As String = "None"
    Private iDataBits As Integer = 8
    Private sStopBits As String = "One"
    Private sDelimiter As String = ","
    Private blSendLocations As Boolean = True
    Private sRackID As String = String.Empty
    Private sRackData(,) As String
    ''' <summary>The open port's stream; a plain device stream where the port is a terminal without modem lines (a pseudo-terminal).</summary>
    Private oStream As IO.Stream

    <Category("Port"), Description("Name of the serial port, e.g. COM1 (or /dev/ttyS0)")> Public Property PortName() As String
        Get
            Return sPortName
        End Get
        Set(ByVal value As String)
            sPortName = value
        End Set
    End Property

    <Category("Port"), Description("Speed in bits per second")> Public Property BaudRate() As Integer
        Get
            Return iBaudRate
        End Get
        Set(ByVal value As Integer)
            iBaudRate = value
        End Set
    End Property

    <Category("Port"), Description("None, Odd, Even, Mark or Space")> Public Property Parity() As String
        Get
            Return sParity
        End Get
        Set(ByVal value As String)
            sParity = value
        End Set
    End Property

    <Category("Port"), Description("Data bits per character")> Public Property DataBits() As Integer
        Get
            Return iDataBits
        End Get
        Set(ByVal value As Integer)
            iDataBits = value
        End Set
    End Property

    <Category("Port"), Description("One, OnePointFive or Two")> Public Property StopBits() As String
        Get
            Return sStopBits
        End Get
        Set(ByVal value As String)
            sStopBits = value
        End Set
    End Property

    <Category("Data Format"), Description("Text between the location and the code")> Public Property Delimiter() As String
        Get
            Return sDelimiter
        End Get
        Set(ByVal value As String)
            sDelimiter = value
        End Set
    End Property

    <Category("Data Format"), Description("Send each tube's location before its code")> Public Property SendLocations() As Boolean
        Get
            Return blSendLocations
        End Get
        Set(ByVal value As Boolean)
            blSendLocations = value
        End Set
    End Property

    Public WriteOnly Property RackID() As String
        Set(ByVal value As String)
            sRackID = value
        End Set
    End Property

    ''' <summary>Indexed (column, row) with row 0 the bottom row, as the scan leaves it.</summary>
    Public WriteOnly Property RackData() As String(,)
        Set(ByVal value As String(,))
            sRackData = value
        End Set
    End Property

    Public Function OpenPort() As Boolean
        Try
            If oStream IsNot Nothing Then Return True
            oPort.PortName = sPortName
            oPort.BaudRate = iBaudRate
            oPort.Parity = CType([Enum].Parse(GetType(Parity), sParity), Parity)
            oPort.DataBits = iDataBits
            oPort.StopBits = CType([Enum].Parse(GetType(StopBits), sStopBits), StopBits)
            Try
                oPort.Open()
                oStream = oPort.BaseStream
            Catch ex As IO.IOException When IO.File.Exists(sPortName)
                ' Mono's SerialPort sets the DTR and RTS lines, which a pseudo-terminal refuses.
                oStream = New IO.FileStream(sPortName, IO.FileMode.Open, IO.FileAccess.Write)
            End Try
            Return True
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString)
            Return False
        End Try
    End Function

    Public Sub ClosePort()
        If oPort.IsOpen Then
            oPort.Close()
        ElseIf oStream IsNot Nothing Then
            oStream.Close()
        End If
        oStream = Nothing
    End Sub

    ''' <summary>Writes the rack, opening the port first if it is closed.</summary>
    Public Function SendRack() As Boolean
        If Not OpenPort() Then Return False
        Dim iMaxRow As Integer = sRackData.GetUpperBound(1)
        For iCol As Integer = 0 To sRackData.GetUpperBound(0)
            For iRow As Integer = 0 To iMaxRow
                Dim sCode As String = sRackData(iCol, iMaxRow - iRow)
                If sCode <> "Empty" Then
                    If blSendLocations Then sCode = Chr(65 + iRow) & (iCol + 1).ToString("00") & sDelimiter & sCode
                    Dim aBytes() As Byte = Text.Encoding.ASCII.GetBytes(sCode & vbCrLf)
                    oStream.Write(aBytes, 0, aBytes.Length)
                End If
            Next
        Next
        oStream.Flush()
        Return True
    End Function
End Class
