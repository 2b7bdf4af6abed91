Imports System.ComponentModel

''' <summary>
''' The camera settings of one rack type and size: exposure, gain and the region of interest that
''' the crop filter cuts out of the frame. -1 marks a value never set; the rack radios then fill
''' in their defaults.
''' </summary>
Public Class cCameraConfig
    Private iExposure As Integer = -1
    Private iGain As Integer = -1
    Private iXOffset As Integer = -1
    Private iYOffset As Integer = -1
    Private iXSize As Integer = -1
    Private iYSize As Integer = -1

    <Category("Camera"), Description("Exposure time of the camera.")> Public Property Exposure() As Integer
        Get
            Return iExposure
        End Get
        Set(ByVal value As Integer)
            iExposure = value
        End Set
    End Property

    <Category("Camera"), Description("Gain of the camera.")> Public Property Gain() As Integer
        Get
            Return iGain
        End Get
        Set(ByVal value As Integer)
            iGain = value
        End Set
    End Property

    <Category("Region of Interest"), Description("Left edge of the rack in the camera frame, in pixels.")> Public Property XOffset() As Integer
        Get
            Return iXOffset
        End Get
        Set(ByVal value As Integer)
            iXOffset = value
        End Set
    End Property

    <Category("Region of Interest"), Description("Top edge of the rack in the camera frame, in pixels.")> Public Property YOffset() As Integer
        Get
            Return iYOffset
        End Get
        Set(ByVal value As Integer)
            iYOffset = value
        End Set
    End Property

    <Category("Region of Interest"), Description("Width of the rack in the camera frame, in pixels.")> Public Property XSize() As Integer
        Get
            Return iXSize
        End Get
        Set(ByVal value As Integer)
            iXSize = value
        End Set
    End Property

    <Category("Region of Interest"), Description("Height of the rack in the camera frame, in pixels.")> Public Property YSize() As Integer
        Get
            Return iYSize
        End Get
        Set(ByVal value As Integer)
            iYSize = value
        End Set
    End Property
End Class
