Public Class DalmeNo

    Private iDeviceCount As Integer = 0
    Private sSerialNumber As String = String.Empty
    Private sDescription As String = String.Empty
    Private WithEvents tScan As New Timer 'timer for scan event
    Private blLightOn As Boolean = False
    Private blSwitch1 As Boolean = False
    Private blSwitch2 As Boolean = False
    Private blSwitchOrientation As Boolean = False
    Private blSoloMode As Boolean = False
    Private blNuncMode As Boolean = False
    Private blRempMode As Boolean = False

#Region "Events"

    Public Event LightOn(ByVal blState As Boolean)
    Public Event RackPresent(ByVal blState As Boolean)
    Public Event SwitchOrientationOn(ByVal blState As Boolean)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the last orientation seen by the scan.
    ''' </summary>
    Public ReadOnly Property RackOrientation()
        Get
            Return blSwitchOrientation
        End Get
    End Property

    Public Property RempMode() As Boolean
        Get
            Return blRempMode
        End Get
        Set(ByVal value As Boolean)
            blRempMode = value
        End Set
    End Property

    Public Property SoloMode() As Boolean
        Get
            Return blSoloMode
        End Get
        Set(ByVal value As Boolean)
            blSoloMode = value
            ' Setting solo mode to False leaves the lights as they are.
            If value = True Then
                Lights(True)
            End If
        End Set
    End Property

    Public Property NuncMode() As Boolean
        Get
            Return blNuncMode
        End Get
        Set(ByVal value As Boolean)
            blNuncMode = value
        End Set
    End Property

    Public ReadOnly Property DeviceCount() As Integer
        Get
            Return Me.iDeviceCount
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            Return Me.sSerialNumber
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return Me.sDescription
        End Get
    End Property

#End Region

#Region "Methods"

    Public Function OpenPort() As Boolean
        ' Function to open connection to the port

        Dim lngDevCount As Integer
        Dim strDevice As String
        Dim lngIndex As Integer
        Dim bytBitMode As Byte

        Try

            ' reset bytBit mode to zero
            ' keep separate variables so can check values and troubleshoot
            bytBitMode = 0

            'Get number of devices.
            ' set the description to null for the open by description. If some thing else is used for open by description
            ' you must use a string that uniquely identifies the desired port
            strDevice = vbNullChar
            ' Get the number of connected devices method
            FT_Status = FT_GetNumberOfDevices(lngDevCount, strDevice, &H80000000)
            If FT_Status <> FT_OK Then
                Return False
            End If
            iDeviceCount = lngDevCount

            ' The native call fills a buffer of this size, so it must be sized before the call.
            strDevice = Space$(16)
            'Get serial number.
            FT_Status = FT_GetDeviceString(lngIndex, strDevice, FT_LIST_BY_INDEX Or FT_OPEN_BY_SERIAL_NUMBER)
            If FT_Status <> FT_OK Then
                Return False
            End If
            ' this should be the serial number for the Steribar v4 module.....its a ft232r device
            FT_Serial_Number = Strings.Left(strDevice, InStr(1, strDevice, vbNullChar) - 1)
            Me.sSerialNumber = FT_Serial_Number
            strDevice = Space$(64)

            FT_Status = FT_GetDeviceString(lngIndex, strDevice, FT_LIST_BY_INDEX Or FT_OPEN_BY_DESCRIPTION)
            If FT_Status <> FT_OK Then
                Return False
            End If
            FT_Description = Strings.Left(strDevice, InStr(1, strDevice, vbNullChar) - 1)
            Me.sDescription = FT_Description
            FT_Status = FT_OpenByDescription(FT_Description, FT_OPEN_BY_DESCRIPTION, FT_Handle)
            If FT_Status <> FT_OK Then
                Return False
            End If

            'reset the ftdi device
            FT_Status = FT_ResetDevice(FT_Handle)
            If FT_Status <> FT_OK Then
                Return False
            End If

            'purge the ftdi device
            FT_Status = FT_Purge(FT_Handle, FT_PURGE_RX Or FT_PURGE_TX)
            If FT_Status <> FT_OK Then
                Return False
            End If

            'set ftdi device baud rate
            FT_Status = FT_SetBaudRate(FT_Handle, FT_BAUD_9600)
            If FT_Status <> FT_OK Then
                Return False
            End If

            'set the ftdi device bit mode (asynchronous bit bang)
            FT_Status = FT_SetBitMode(FT_Handle, 192, 1)
            If FT_Status <> FT_OK Then
                Return False
            End If


            'sample code to read from port
            FT_Status = FT_GetBitMode(FT_Handle, bytBitMode)
            If FT_Status <> FT_OK Then
                Return False
            End If

            'set and start scan timer as required  ( now lights turning on and off will be a function
            ' of scan event occuring
            tScan.Interval = 50 'scan frequency 50 ms in millisecond interval
            tScan.Enabled = True

            ' SoloMode may be set before the port opens, so the lights are switched on here once
            ' the handle exists.
            If blSoloMode = True Then Lights(True)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ClosePort() As Boolean
        Try

            ' The lights are switched off before the handle is closed, because the write needs an
            ' open handle.
            Lights(False)
            tScan.Enabled = False

            'close device
            FT_Status = FT_Close(FT_Handle)
            If FT_Status <> FT_OK Then
                Return False
            End If
            System.GC.Collect()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub tScan_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tScan.Tick
        Try
            'in solo mode the scan does nothing
            If blSoloMode = True Then Return

            Dim bytReturnValue As Byte
            Dim blState() As Boolean
            Dim lngOffCounter As Integer = 0

            'set def
            Dim blSet1LightOn As Boolean
            Dim blSet1LightOff As Boolean
            Dim blSet2LightOn As Boolean
            Dim blSet2LightOff As Boolean

            blSet1LightOn = False
            blSet2LightOn = False
            blSet1LightOff = False
            blSet2LightOff = False

            'sample code to read from port 
            'reading back, no try catch, handled through method implementation
            FT_Status = FT_GetBitMode(FT_Handle, bytReturnValue)
            ' A failed read (e.g. the board unplugged) leaves the switches as they were.
            If FT_Status <> FT_OK Then Return

            blState = GetBits(bytReturnValue)

            'call light on event if there is a change in state
            If blState(7) <> Me.blLightOn Then
                Me.blLightOn = blState(7)
                RaiseEvent LightOn(blState(7)) 'pass the change of state to the container form
            End If

            'write present events
            'check to see that all switches go on to call presentin event
            'check to see that all switches going off to call presentout event
            If blState(0) <> Me.blSwitch1 Then
                Me.blSwitch1 = blState(0)
                If Me.blSwitch1 = True Then
                    blSet1LightOn = True
                End If
                If Me.blSwitch1 = False Then
                    blSet1LightOff = True
                End If
            End If

            If blState(1) <> Me.blSwitch2 Then
                Me.blSwitch2 = blState(1)
                If Me.blSwitch2 = True Then
                    blSet2LightOn = True
                End If
                If Me.blSwitch2 = False Then
                    blSet2LightOff = True
                End If
            End If

            'call orientation change
            If blState(2) <> Me.blSwitchOrientation Then
                Me.blSwitchOrientation = blState(2)
                RaiseEvent SwitchOrientationOn(blState(2)) 'pass the change of state to the container form
            End If

            'evaluate logic for switches
            If blSet1LightOn = True Or blSet2LightOn = True Then
                ' Normally a rack is present only when both switches are closed.
                If Me.blSwitch1 = True And Me.blSwitch2 = True Then
                    'trun on the lights then....
                    Lights(True)
                    'pass the change of state to the container form
                    RaiseEvent RackPresent(True)
                Else
                    ' In Nunc mode either switch is enough, so RackPresent(True) can fire twice,
                    ' once as each switch closes.
                    If Me.blNuncMode = True Then
                        If Me.blSwitch1 = True Or Me.blSwitch2 = True Then
                            'trun on the lights then....
                            Lights(True)
                            'pass the change of state to the container form
                            RaiseEvent RackPresent(True)
                        End If
                    End If

                End If
            ElseIf blSet1LightOff = True Or blSet2LightOff = True Then
                ' The rack counts as gone only when both switches are open.
                If Me.blSwitch1 = False And Me.blSwitch2 = False Then
                    Lights(False)
                    RaiseEvent RackPresent(False)
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Public Sub Lights(ByVal blOn As Boolean)
        'Turn the lights off or on figure
        Dim bytLights As Byte = 128
        ' 128 drives bit 7 and 64 drives bit 6. These are the two outputs enabled by mask 192 in
        ' OpenPort.
        If Me.blRempMode = True Then bytLights = 64
        If blOn = False Then bytLights = 0
        'try to switch the lights on or off
        Dim lngBytesWritten As Integer = 0


        FT_Status = FT_Write_Bytes(FT_Handle, bytLights, 1, lngBytesWritten)
        If FT_Status <> FT_OK Then
            Console.WriteLine("Failed to turn lights on")
        End If
    End Sub

    ''' <summary>
    ''' Unpacks a byte so that index n holds bit n. For example, 133 (128+4+1) gives True at 7, 2
    ''' and 0. The loop stops once b reaches zero, so higher indexes that were never reached stay
    ''' False. Returns Nothing on error, and the caller then fails when it indexes the result.
    ''' </summary>
    Private Function GetBits(ByVal b As Byte) As Boolean()
        Try
            'save return as 8 element boolean array.
            Dim blRetVal(7) As Boolean
            Dim c As Integer
            Dim e As Integer = 128

            'extracts boolean of bit values, Least significant first. 
            c = 7
            Do While b > 0
                If b >= e Then
                    blRetVal(c) = True
                    b = b - e
                    e = e / 2
                Else
                    blRetVal(c) = False
                    e = e / 2
                End If
                c = c - 1
            Loop
            System.GC.Collect()
            Return blRetVal
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

End Class
