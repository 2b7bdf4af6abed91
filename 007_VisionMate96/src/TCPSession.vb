Imports System.Net.Sockets
Imports System.Net
Imports System.Text

Public Class TCPSession

    Private serverSocket As Socket
    Private clientSocket As Socket
    Dim ClientThread As Threading.Thread
    Public Delegate Sub ProcessCommandDelegate(ByVal sCommand As String)


    'events to pass the commands to the main form 
    Public Event GotChangeProduct(ByVal sManufacturer As String, ByVal iNumRows As Integer, ByVal inumcols As Integer)
    Public Event GotChangeDecodingMode(ByVal mode As Integer)
    Public Event GotExportData()
    Public Event GotGetCurrentProduct()
    Public Event GotLastErrorMessage()
    Public Event GotLastStatus()
    Public Event GotSendBarcode()
    Public Event GotStartScan()
    Public Event GotSetRackID(ByVal sRackID As String)
    Public Event GotUnknownCommand(ByVal sCommand As String)
    Public Event GotGetOrienatation()
    Public Event GotGetRackPresent()
    Public Event GotHello()
    ''' <summary>
    ''' -1 means the client asked for the current value rather than setting one.
    ''' </summary>
    Public Event GotGetSetExpectedTubes(ByVal iExpTubes As Integer)
    Public Event GotGetReads()
    Public Event GotGetNoReads()
    Public Event GotGetNoTubes()
    Public Event GotGetStringStatus()
    Public Event GotGetHWStatus()
    Public Event GotGetDecodeTime()
    Public Event GotResetScanner()
    Public Event GotEnableAutoScan(ByVal blEnable As Boolean)
    Public Event GotEnableExpectedTubes(ByVal blEnable As Boolean)
    ''' <summary>
    ''' Set True to end the receive loop; it is checked once per poll pass.
    ''' </summary>
    Public StopReceive As Boolean = False
    ''' <summary>
    ''' Raised on the accept thread with the client's IP address as text.
    ''' </summary>
    Public Event ClientConnected(ByVal sClientAddress As String)
    ' Friend WithEvents want to avoid the process of message delivery to happen inside a member of an objecT ! its risky!!!
    'object with the events must be alive during the creating of the connection
    'so creating it during the class init is not realistic
    'it must be available during the whole app life 
    Public Sub New(ByVal serverSocket As Socket)
        'could send the commands' set to be used by that session during its creation
        Me.serverSocket = serverSocket
        'for the following events to deliver, listen to them as me.xxxx
        '"WithEvents ..."
    End Sub

    Private Sub StartScan()
        RaiseEvent GotStartScan()
    End Sub

    ''' <summary>
    ''' Accept loop. clientSocket holds only the most recently accepted connection, and both
    ''' ProcessRequest and sendResponse use that field. Any exception, such as the server socket
    ''' being closed, ends accepting for good.
    ''' </summary>
    Public Sub ProcessThread()
        Dim listeningPoint As IPEndPoint
        Dim ListeningSocket As IPEndPoint

        While True
            Try
                'accept blocks until a client connect
                clientSocket = serverSocket.Accept()
                listeningPoint = clientSocket.RemoteEndPoint
                ListeningSocket = serverSocket.LocalEndPoint
                RaiseEvent ClientConnected(listeningPoint.Address.ToString)
                'a connection is received
                'start the processing of that connection session
                StopReceive = False
                ' The session runs on its own thread so Accept can wait for the next client.
                ClientThread = New Threading.Thread(AddressOf ProcessRequest)
                ClientThread.Start()

            Catch ex As Exception
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)

                Exit While
            End Try
        End While

    End Sub

    ''' <summary>
    ''' Ends when the client closes or StopReceive is set. The socket is disconnected and closed
    ''' only on the exception path.
    ''' </summary>
    Protected Sub ProcessRequest()
        Dim sReceived As String = Nothing
        Dim sCommandBuffer As String = String.Empty
        Dim iBytesAvailable As Integer
        Dim asyncCallbackObj As IAsyncResult
        Dim asyncCallbackReturnValue As Boolean
        Dim receiveBuffer() As Byte
        Dim pcd As ProcessCommandDelegate

        Try
            While (StopReceive = False)
                ' Poll also reports readable when the peer has closed, and then Available is 0,
                ' which is how the Else branch below detects a closed connection.
                If clientSocket.Poll(1, SelectMode.SelectRead) Then
                    iBytesAvailable = clientSocket.Available
                    If iBytesAvailable <> 0 Then
                        ' ReDim with an upper bound of n makes n+1 bytes, and the decode below
                        ' reads Length-1 of them: 10 bytes available gives an 11-byte array with
                        ' 10 bytes decoded.
                        ReDim receiveBuffer(iBytesAvailable)
                        asyncCallbackObj = clientSocket.BeginReceive(receiveBuffer, 0, receiveBuffer.Length, SocketFlags.None, Nothing, Nothing)
                        ' The bytes are already there, so the receive completes; waiting for it
                        ' keeps a slow completion from losing the command.
                        asyncCallbackReturnValue = asyncCallbackObj.AsyncWaitHandle.WaitOne()
                        If asyncCallbackReturnValue Then
                            Dim sData As String = System.Text.Encoding.ASCII.GetString(receiveBuffer, 0, receiveBuffer.Length - 1)
                            ' Strips NUL characters from both ends of the decoded text.
                            sReceived = sData.Trim(Chr(0))
                            Console.WriteLine("SReceived = " & sReceived)
                            sCommandBuffer = sCommandBuffer & sReceived
                            ' Packets accumulate until a carriage return arrives. Each command
                            ' that a carriage return ends goes out, trimmed of surrounding
                            ' whitespace, and the start of the next one stays in the buffer.
                            If InStr(sCommandBuffer, vbCr) Then
                                'if the command comes in more than 1 packet ? 
                                'if we assume that the commands end with the enter and no numbers ? 
                                pcd = AddressOf ProcessCommand
                                ' Runs on the receive thread, so every Got... event raised by
                                ' ProcessCommand reaches its handlers on this thread, not the UI
                                ' thread.
                                Dim sCommands() As String = sCommandBuffer.Split(Chr(13))
                                For iCommand As Integer = 0 To sCommands.Length - 2
                                    pcd.Invoke(sCommands(iCommand).Trim)
                                Next
                                pcd = Nothing
                                'keep what follows the last end of command
                                sCommandBuffer = sCommands(sCommands.Length - 1)
                            End If
                        End If
                    Else
                        StopReceive = True 'This is important. Connection is closed by client
                    End If
                End If
            End While

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            Try
                If Not clientSocket Is Nothing AndAlso clientSocket.Connected = True Then
                    Try
                        clientSocket.Disconnect(True)
                    Catch ex_Disconnect As Exception
                        Trace.TraceError("socket disconnect error" & ex_Disconnect.ToString)
                    End Try
                    Try
                        clientSocket.Close()
                    Catch ex_Disconnect As Exception
                        Trace.TraceError("socket close error" & ex_Disconnect.ToString)
                    End Try
                    Try
                        clientSocket = Nothing
                        GC.Collect()
                    Catch ex_Disconnect As Exception
                        Trace.TraceError("socket nothing error" & ex_Disconnect.ToString)
                    End Try

                    GC.Collect()
                End If
            Catch ex2 As Exception
                Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            Finally
            End Try
        End Try
  
    End Sub

    Private Sub ProcessCommand(ByVal scommand As String)
        Dim ProcessThread As Threading.Thread
        Dim oTCPSettings As TCPCommands


        Try
            ' Command codes are read from the shared settings object on every command.
            oTCPSettings = Module1.oTCPSettings

            Dim sdt As String  'start of the incoming command
            If scommand.Length > 0 Then
                Trace.TraceInformation(Now.ToString & "TCP COMMAND [" & scommand & "]")

                ' Only the first character is compared, so each command code in TCPCommands must
                ' be one character long to ever match, and if two codes are equal the earlier
                ' branch wins.
                sdt = scommand.Substring(0, 1)   'only for some commands the first 4 letters univoque identify 

                'vision mate commands
                '+STARTSCAN allows communication with VisionMate (select an output port using the +SETOUTPUTPORT)
                If scommand = "HELLO" Then
                    RaiseEvent GotHello()
                ElseIf scommand = "hello" Then
                    RaiseEvent GotHello()
                ElseIf sdt = oTCPSettings.cmdStartScan Then
                    ' The scan handler runs on its own thread so a long scan does not hold up the
                    ' receive loop.
                    ProcessThread = New System.Threading.Thread(AddressOf StartScan)  'could bloack the thread......    use the synch invoke
                    ProcessThread.Start()

                ElseIf sdt = oTCPSettings.cmdGetRackID Then
                    ' +SENDBARCODE sends the selected barcode data to the serial port and/or TCP / UDP connection. 
                    RaiseEvent GotSendBarcode()

                ElseIf sdt = oTCPSettings.cmdSetRackID Then
                    ' +SETRACKID sets the selected sample identifier. 
                    RaiseEvent GotSetRackID(scommand.Substring(1, scommand.Length - 1))

                ElseIf sdt = oTCPSettings.cmdChangeProduct Then
                    Dim scomm As String, vManufacturer As Boolean, lRows As Integer, lCols As Integer
                    scomm = scommand.Substring(1, scommand.Length - 1).Trim

                    vManufacturer = True
                    lRows = 0
                    lCols = 0
                    ' Expects one letter plus two two-digit numbers. "G0705" passes G, 5 as rows
                    ' and 7 as columns to the event.
                    If scomm.Length = 5 Then
                        'check first letter
                        If Not (scomm.Substring(0, 1) = "M" Or scomm.Substring(0, 1) = "A" Or scomm.Substring(0, 1) = "N" Or scomm.Substring(0, 1) = "O" Or scomm.Substring(0, 1) = "G") Then
                            vManufacturer = False
                        End If
                        'check end  2 numeric
                        If IsNumeric(scomm.Substring(1, 2)) Then
                            lCols = CInt(scomm.Substring(1, 2))
                        Else
                            vManufacturer = False
                        End If
                        'check last 2
                        If IsNumeric(scomm.Substring(3, 2)) Then
                            lRows = CInt(scomm.Substring(3, 2))
                        Else
                            vManufacturer = False
                        End If
                    Else
                        vManufacturer = False
                    End If

                    'Commands are like:  +CP[BBRACK][NN-Cols][NN-Rows]
                    'example:   +CPG0705   : Represents Nunc product with 7 columns(:07) and 5 rows(:05) 

                    'barcode format
                    'CP[BBRACK][NN-cols][NN-rows]
                    If vManufacturer = True Then
                        'If no errors are present on command, parsing., call the event
                        RaiseEvent GotChangeProduct(scomm.Substring(0, 1), lRows, lCols)
                    End If

                ElseIf sdt = oTCPSettings.cmdChangeDecoderMode Then
                    'SM-  Sets the decode mode: 0=HD-MATRICE; 1=HD-STRIPEs; 2=BOTH;

                    'default is HD-Matrice=0 ...
                    Try
                        ' A bare code with no digit throws here and the empty Catch drops it; only
                        ' 0, 1 and 2 raise the event.
                        Dim sMode As String = scommand.Substring(1, 1)
                        If sMode = "2" Or sMode = "1" Or sMode = "0" Then
                            RaiseEvent GotChangeDecodingMode(CInt(sMode))
                        End If
                    Catch ex As Exception
                    End Try


                ElseIf sdt = oTCPSettings.cmdGetData Then
                    ' ++GET -  Gets data for the specified well/sample.+GETDATA - Gets the data for the specified wel
                    RaiseEvent GotExportData()

                ElseIf sdt = oTCPSettings.cmdGetCurrentProduct Then
                    '++G returns the current product stored - not defined whan are the return values !
                    RaiseEvent GotGetCurrentProduct()

                ElseIf sdt = oTCPSettings.cmdGetStatus Then
                    RaiseEvent GotLastStatus()

                ElseIf sdt = oTCPSettings.cmdGetRackOrientation Then
                    RaiseEvent GotGetOrienatation()

                ElseIf sdt = oTCPSettings.cmdGetRackPresent Then
                    RaiseEvent GotGetRackPresent()

                ElseIf sdt = oTCPSettings.cmdEnableAutoScan Then
                    ' Exactly one character must follow the code. CBool turns "1" into True and
                    ' "0" into False; a non-numeric character throws and is logged by the outer
                    ' Catch.
                    If scommand.Length = 2 Then
                        RaiseEvent GotEnableAutoScan(CBool(scommand.Substring(1, 1)))
                    End If

                ElseIf sdt = oTCPSettings.cmdEnableExpectedTubes Then
                    If scommand.Length = 2 Then
                        RaiseEvent GotEnableExpectedTubes(CBool(scommand.Substring(1, 1)))
                    End If

                ElseIf sdt = oTCPSettings.cmdGetReads Then
                    RaiseEvent GotGetReads()
                ElseIf sdt = oTCPSettings.cmdGetNoReads Then
                    RaiseEvent GotGetNoReads()
                ElseIf sdt = oTCPSettings.cmdGetNoTubes Then
                    RaiseEvent GotGetNoTubes()
                ElseIf sdt = oTCPSettings.cmdGetSetExpectedTubes Then
                    ' Two characters after the code mean set, e.g. "X12" passes 12; any other
                    ' length is a query and passes -1. Three characters that are not numeric raise
                    ' nothing.
                    If scommand.Length = 3 Then
                        'for set command
                        If IsNumeric(scommand.Substring(1, 2)) Then
                            RaiseEvent GotGetSetExpectedTubes(CInt(scommand.Substring(1, 2)))
                        End If
                    Else
                        'for get command
                        RaiseEvent GotGetSetExpectedTubes(-1)
                    End If

                ElseIf sdt = oTCPSettings.cmdGetStringStatus Then
                    RaiseEvent GotGetStringStatus()
                ElseIf sdt = oTCPSettings.cmdGetHWStatus Then
                    RaiseEvent GotGetHWStatus()
                ElseIf sdt = oTCPSettings.cmdGetDecodeTime Then
                    RaiseEvent GotGetDecodeTime()
                ElseIf sdt = oTCPSettings.cmdResetScanner Then
                    RaiseEvent GotResetScanner()
                Else
                    ' else unknown command 
                    RaiseEvent GotUnknownCommand(scommand)

                End If
            Else
                ' An empty command is reported as unknown.
                RaiseEvent GotUnknownCommand(scommand)
            End If

            oTCPSettings = Nothing
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    Public Sub sendResponse(ByVal sResponse As String)
        Dim aBytes() As Byte
        Try
            ' Encoding.Default is the system ANSI code page, while received bytes are decoded as
            ' ASCII. No terminator is appended, so the caller must include any carriage return.
            aBytes = Encoding.Default.GetBytes(sResponse)
            clientSocket.Send(aBytes, 0, aBytes.Length, SocketFlags.None)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodBase.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            ' After a failed send the socket is closed, so later sends fail until a new client
            ' connects.
            If Not clientSocket Is Nothing AndAlso clientSocket.Connected = True Then
                clientSocket.Close()
            End If

        Finally
        End Try
    End Sub

End Class
