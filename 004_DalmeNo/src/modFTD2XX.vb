''' <summary>
''' Declarations of the FTDI D2XX driver library that drives the sensor board (FT232R in
''' bit-bang mode): ftd2xx.dll on Windows, libftd2xx.so here, where the build makes it from the
''' sensor-board stand-in in stubs/ftd2xx.
''' </summary>
Public Module modFTD2XX

    Public FT_Status As Integer
    Public FT_Handle As Integer
    Public FT_Serial_Number As String
    Public FT_Description As String

    Public Const FT_OK As Integer = 0
    Public Const FT_LIST_BY_INDEX As Integer = &H40000000
    Public Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
    Public Const FT_OPEN_BY_DESCRIPTION As Integer = 2
    Public Const FT_PURGE_RX As Integer = 1
    Public Const FT_PURGE_TX As Integer = 2
    Public Const FT_BAUD_9600 As Integer = 9600

    Public Declare Function FT_GetNumberOfDevices Lib "ftd2xx" Alias "FT_ListDevices" (ByRef lngNumDevices As Integer, ByVal strBuffer As String, ByVal lngFlags As Integer) As Integer
    Public Declare Function FT_GetDeviceString Lib "ftd2xx" Alias "FT_ListDevices" (ByVal lngIndex As Integer, ByVal strBuffer As String, ByVal lngFlags As Integer) As Integer
    Public Declare Function FT_OpenByDescription Lib "ftd2xx" Alias "FT_OpenEx" (ByVal strDescription As String, ByVal lngFlags As Integer, ByRef lngHandle As Integer) As Integer
    Public Declare Function FT_ResetDevice Lib "ftd2xx" (ByVal lngHandle As Integer) As Integer
    Public Declare Function FT_Purge Lib "ftd2xx" (ByVal lngHandle As Integer, ByVal lngMask As Integer) As Integer
    Public Declare Function FT_SetBaudRate Lib "ftd2xx" (ByVal lngHandle As Integer, ByVal lngBaudRate As Integer) As Integer
    Public Declare Function FT_SetBitMode Lib "ftd2xx" (ByVal lngHandle As Integer, ByVal bytMask As Byte, ByVal bytMode As Byte) As Integer
    Public Declare Function FT_GetBitMode Lib "ftd2xx" (ByVal lngHandle As Integer, ByRef bytMode As Byte) As Integer
    Public Declare Function FT_Write_Bytes Lib "ftd2xx" Alias "FT_Write" (ByVal lngHandle As Integer, ByRef lpBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    Public Declare Function FT_Close Lib "ftd2xx" (ByVal lngHandle As Integer) As Integer

End Module
