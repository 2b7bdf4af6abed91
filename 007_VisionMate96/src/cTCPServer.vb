Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.ComponentModel
''' <summary>
''' Relays the command events of its TCPSession to the application, and frames and sends rack data
''' and status replies back over that session.
''' </summary>
Public Class cTCPServer


    Inherits StringConverter
    'Accepts Connections
    Private serverSocket As Socket

    Dim sTempPrefix, sTempSuffix As String

    Public Event GotChangeProduct(ByVal sManufacturer As String, ByVal iNumRows As Integer, ByVal inumcols As Integer)
    Public Event GotChangeDecoderMode(ByVal Mode As Integer)
    Public Event GotExportData()
    Public Event GotGetCurrentProduct()
    Public Event GotGetValidProducts()
    Public Event GotLastStatus()
    Public Event GotSendBarcode()
    Public Event GotStartScan()
    Public Event GotSetRackID(ByVal sRackID As String)
    Public Event GotUnknownCommand(ByVal sCommand As String)
    Public Event GotGetOrientation()
    Public Event GotGetRackPresent()
    Public Event ServerStarted(ByVal sIP As String, ByVal sPort As String)
    Public Event ServerStopped()
    Public Event GotHello()
    Public Event GotResetScanner()
    Public Event GotGetSetExpectedTubes(ByVal iExpTubes As Integer)
    Public Event GotGetReads()
    Public Event GotGetNoReads()
    Public Event GotGetNoTubes()
    Public Event GotGetStringStatus()
    Public Event GotGetHWStatus()
    Public Event GotGetDecodeTime()
    Public Event GotEnableAutoScan(ByVal blEnable As Boolean)
    Public Event GotEnableExpectedTubes(ByVal blEnable As Boolean)
    Public Event ClientConnected(ByVal sClientAddress As String)
    Private WithEvents oSession As TCPSession

    Private serverThread As Thread

    'Gets current date and Time for the system and formats them
    'according to settings
    Private Function GetDate() As String
        ' A format string that .NET rejects throws here, and the calling send method catches it,
        ' so none of that reply is sent.
        Return System.DateTime.Now.ToString(oTCPSettings.DateFormat)
    End Function

    Private Function GetTime() As String
        Return System.DateTime.Now.ToString(oTCPSettings.TimeFormat)
    End Function

    'Sends Rack Status as a complete data string 
    'Used to push data up after every run.
    Public Sub SendHWStatus()
        Try
            Dim sResponse As String
            sResponse = String.Empty
            ' With echo on, the command text goes ahead of the data and is counted in the length
            ' character that SendData adds.
            If oTCPSettings.EchoCommands Then
                sResponse = oTCPSettings.cmdGetHWStatus
            End If

            SendData(sResponse & oStatus.GetHWStatus)


        Catch exp As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & exp.ToString)
        End Try
    End Sub

    'Sends actual rack data.
    Public Sub SendRack()
        Try
            Dim sResponse, sResponseValue, sDelimiter As String
            Dim i, j, rowIndex, colIndex As Integer
            Dim sLineSection, sLinePiece, sLocation As String

            sResponse = String.Empty
            With oTCPSettings
                i = 0
                j = 0
                'Set rowindex end index

                rowIndex = .sRackData.GetUpperBound(0)
                colIndex = .sRackData.GetUpperBound(1)
                ' Only the first character of Delimiter is used. An empty Delimiter throws here,
                ' the handler below logs it, and no rack data is sent.
                sDelimiter = .Delimiter.Substring(0, 1)
                ' Only the exact value "Row" selects this order. Here the outer loop walks columns
                ' and the inner loop walks rows. Any other value sends row by row.
                If .ResultsOrder = "Row" Then
                    'Get row first instead of each column.
                    For j = 0 To colIndex
                        For i = 0 To rowIndex
                            sLinePiece = String.Empty
                            If .AddDate Then
                                sLinePiece &= GetDate() & sDelimiter
                            End If
                            If .AddTime Then
                                sLinePiece &= GetTime() & sDelimiter
                            End If
                            If .SendLocations Then
                                ' The letter comes from the column loop index and the number from
                                ' the row index, zero-padded to two digits. For example, j = 0, i
                                ' = 0 gives "A01" and j = 0, i = 9 gives "A10".
                                sLocation = Chr(j + 65)
                                If i < 9 Then
                                    sLocation &= "0"
                                End If
                                sLocation &= (i + 1).ToString
                                sLinePiece &= sLocation & sDelimiter
                            End If
                            If .SendRackNameLine Then
                                sLinePiece &= .sRackID & sDelimiter
                            End If
                            ' Columns are read in reverse, so j = 0 reads the last column of
                            ' sRackData.
                            sLinePiece &= .sRackData(i, colIndex - j) & sDelimiter
                            ' Cells holding exactly "Empty" produce no output, but date and time
                            ' were still read for them. Date and time are read once per tube, so
                            ' they can differ across one response.
                            If .sRackData(i, colIndex - j) <> "Empty" Then
                                sResponse &= sLinePiece
                            End If
                        Next
                    Next
                Else
                    'Get column first
                    For i = 0 To rowIndex
                        For j = 0 To colIndex
                            sLineSection = String.Empty
                            If .AddDate Then
                                sLineSection &= GetDate() & sDelimiter
                            End If
                            If .AddTime Then
                                sLineSection &= GetTime() & sDelimiter
                            End If
                            If .SendLocations Then
                                sLocation = Chr(j + 65)
                                If i < 9 Then
                                    sLocation &= "0"
                                End If
                                sLocation &= (i + 1).ToString
                                sLineSection &= sLocation & sDelimiter
                            End If
                            If .SendRackNameLine Then
                                sLineSection &= .sRackID & sDelimiter
                            End If
                            sLineSection &= .sRackData(i, colIndex - j) & sDelimiter
                            If .sRackData(i, colIndex - j) <> "Empty" Then
                                sResponse &= sLineSection
                            End If
                        Next
                    Next
                End If

                ' Every field ends with a delimiter. Without LineEnd, the trailing one is removed.
                ' With LineEnd, it is kept.
                If Not .LineEnd AndAlso sResponse.Length > 0 Then
                    sResponse = sResponse.Remove(sResponse.Length - 1, 1)
                End If

                sResponseValue = String.Empty
                If .EchoCommands Then
                    sResponseValue = .cmdGetData
                End If

                SendData(sResponseValue & sResponse)

            End With

        Catch exp As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & exp.ToString)
        End Try
    End Sub

    'Main send data code sends all data over the network
    'Adds prefix, length and suffix to the data too.
    Public Sub SendData(ByVal sData As String)
        Try
            Dim sLen As String
            sLen = String.Empty
            With oTCPSettings
                If .SendDataLength Then
                    ' The length is sent as one character whose code is the body length, which
                    ' includes any echoed command but not the prefix, ack or suffix. A 5-character
                    ' body gives Chr(5).
                    sLen = Chr(sData.Length)
                End If
            End With
            With oTCPSettings
                ' Frame order is prefix, length, ack, body, suffix. A client parsing the reply
                ' depends on this order.
                sData = .TempPrefix & sLen & .cmdAck & sData & .TempSuffix
            End With

            ' If no session exists, this throws, the handler logs it and the reply is dropped.
            oSession.sendResponse(sData)

        Catch exp As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & exp.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Server thread entry: listens on the port and address the TCP/IP settings give (loopback,
    ''' this machine's first IPv4 address, or the user's), then accepts clients until stopped.
    ''' </summary>
    Public Sub Main()
        Try
            Dim oAddress As IPAddress
            Select Case oTCPSettings.IPAddressMode
                Case "Loopback Address"
                    oAddress = IPAddress.Loopback
                Case "User Defined Address"
                    oAddress = IPAddress.Parse(oTCPSettings.UserIP)
                Case Else
                    oAddress = GetIPAddress()
            End Select
            serverSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            serverSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            serverSocket.Bind(New IPEndPoint(oAddress, oTCPSettings.PortNumber))
            serverSocket.Listen(1)
            oSession = New TCPSession(serverSocket)
            RaiseEvent ServerStarted(oAddress.ToString, oTCPSettings.PortNumber.ToString)
            oSession.ProcessThread()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Public Sub StopServer()
        Try
            If Not serverSocket Is Nothing Then
                'making it stop.
                If Not oSession Is Nothing Then

                    ' The receive loop is told to stop before the listening socket is closed.
                    oSession.StopReceive = True
                Else
                    Console.WriteLine("nothing")
                End If
                serverSocket.Close()
            End If

            ' This is raised even when no server socket was open. It is skipped only if an earlier
            ' step throws.
            RaiseEvent ServerStopped()
            System.GC.Collect()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Function GetIPAddress() As IPAddress
        Try
            Dim sHostName As String
            Dim oHostEntry As IPHostEntry
            Dim IP() As IPAddress
            Dim i As Integer
            Dim newip As IPAddress
            'initialise
            newip = Nothing
            sHostName = String.Empty
            'create address
            sHostName = Dns.GetHostName
            'Return list of avail addresses

            oHostEntry = Dns.GetHostEntry(sHostName)
            IP = oHostEntry.AddressList

            i = 0
            ' Returns the first IPv4 address of this host. It returns Nothing if there is none or
            ' the lookup fails.
            For i = 0 To IP.Length - 1
                Console.WriteLine("IP Address (" & i.ToString & ") " & IP(i).ToString)

                If IP(i).AddressFamily = AddressFamily.InterNetwork Then

                    newip = IP(i)
                    Exit For
                End If
            Next

            Return newip

        Catch ex As Exception
            System.Diagnostics.Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & ex.ToString)
            Return Nothing
        End Try
    End Function

#Region "TCP Session Events"
    Private Sub oSession_ClientConnected(ByVal sClientAddress As String) Handles oSession.ClientConnected

        RaiseEvent ClientConnected(sClientAddress)
    End Sub

    Private Sub oSession_GotChangeProduct(ByVal sManufacturer As String, ByVal iNumRows As Integer, ByVal inumcols As Integer) Handles oSession.GotChangeProduct
        RaiseEvent GotChangeProduct(sManufacturer, iNumRows, inumcols)
    End Sub
    Private Sub oSession_GotChangeDecodingMode(ByVal Mode As Integer) Handles oSession.GotChangeDecodingMode
        RaiseEvent GotChangeDecoderMode(Mode)
    End Sub


    Private Sub oSession_GotEnableAutoScan(ByVal blEnable As Boolean) Handles oSession.GotEnableAutoScan
        RaiseEvent GotEnableAutoScan(blEnable)
    End Sub

    Private Sub oSession_GotEnableExpectedTubes(ByVal blEnable As Boolean) Handles oSession.GotEnableExpectedTubes
        RaiseEvent GotEnableExpectedTubes(blEnable)
    End Sub

    Private Sub oSession_GotExportData() Handles oSession.GotExportData
        RaiseEvent GotExportData()
    End Sub

    Private Sub oSession_GotGetCurrentProduct() Handles oSession.GotGetCurrentProduct
        RaiseEvent GotGetCurrentProduct()
    End Sub

    Private Sub oSession_GotGetDecodeTime() Handles oSession.GotGetDecodeTime
        RaiseEvent GotGetDecodeTime()
    End Sub

    Private Sub oSession_GotGetReads() Handles oSession.GotGetReads
        RaiseEvent GotGetReads()
    End Sub
    Private Sub oSession_GotGetNoReads() Handles oSession.GotGetNoReads
        RaiseEvent GotGetNoReads()
    End Sub

    Private Sub oSession_GotGetNoTubes() Handles oSession.GotGetNoTubes
        RaiseEvent GotGetNoTubes()
    End Sub

    Private Sub oSession_GotGetOrienatation() Handles oSession.GotGetOrienatation
        RaiseEvent GotGetOrientation()
    End Sub

    Private Sub oSession_GotGetRackPresent() Handles oSession.GotGetRackPresent
        RaiseEvent GotGetRackPresent()

    End Sub

    Private Sub oSession_GotGetSetExpectedTubes(ByVal iExpTubes As Integer) Handles oSession.GotGetSetExpectedTubes
        RaiseEvent GotGetSetExpectedTubes(iExpTubes)
    End Sub

    Private Sub oSession_GotGetStringStatus() Handles oSession.GotGetStringStatus
        Dim sResponse As String
        sResponse = String.Empty
        If oTCPSettings.EchoCommands Then
            sResponse = oTCPSettings.cmdGetStringStatus
        End If

        ' The reply is sent before GotGetStringStatus is raised, so handlers run after the client
        ' already has the status.
        sResponse &= oStatus.StringStatus
        SendData(sResponse)
        RaiseEvent GotGetStringStatus()
    End Sub

    Private Sub oSession_GotGetHWStatus() Handles oSession.GotGetHWStatus
        RaiseEvent GotGetHWStatus()
    End Sub

    Private Sub oSession_GotHello() Handles oSession.GotHello
        RaiseEvent GotHello()
    End Sub

    Private Sub oSession_GotLastErrorMessage() Handles oSession.GotLastErrorMessage
    End Sub

    Private Sub oSession_GotLastStatus() Handles oSession.GotLastStatus
        Dim sResponse As String
        'echo?
        sResponse = String.Empty
        If oTCPSettings.EchoCommands Then
            sResponse = oTCPSettings.cmdGetStatus
        End If
        'stats
        sResponse &= oStatus.GetStatus
        'send
        SendData(sResponse)
    End Sub

    Private Sub oSession_GotSendBarcode() Handles oSession.GotSendBarcode
        RaiseEvent GotSendBarcode()
    End Sub

    Private Sub oSession_GotSetRackID(ByVal sRackID As String) Handles oSession.GotSetRackID

        RaiseEvent GotSetRackID(sRackID)
    End Sub

    Private Sub oSession_GotStartScan() Handles oSession.GotStartScan
        RaiseEvent GotStartScan()

    End Sub

    Private Sub oSession_GotUnknownCommand(ByVal sCommand As String) Handles oSession.GotUnknownCommand
        RaiseEvent GotUnknownCommand(sCommand)
    End Sub

    Private Sub oSession_GotResetScanner() Handles oSession.GotResetScanner
        RaiseEvent GotResetScanner()
    End Sub

#End Region
 
End Class
