Imports System.Runtime.Remoting.Messaging

Namespace Global.IVMControl
    ''' <summary>
    ''' What the scanner publishes to its remoting clients (the "ActiveX" interface on
    ''' tcp://localhost:5000/VMHS), and how a client calls it: LibCall raises LibCalled, which the
    ''' scanner handles ("Read", "ShutDown", "NumberExpected96" ...).
    ''' </summary>
    Public Interface IVMControl
        Property pUIClosing() As Boolean
        Property pUILoaded() As Boolean
        Property pEnabled() As Boolean
        Property pVisible() As Boolean
        Property pDisconnecting() As Boolean
        Property pRackStateChanged() As Boolean
        Property pReadComplete() As Boolean
        Property pbPassFailCheckStatus() As Boolean
        Property pnNumberFound() As Integer
        Property pnNumberExpected() As Integer
        Property plProcessTime() As Long
        Property pRackData() As String(,)
        Property pOneDimensionalRackData() As String()
        Event LibCalled(ByVal message As String)
        Sub LibCall(ByVal message As String)
    End Interface
End Namespace

Namespace Global.VMControl
    ''' <summary>The one remoting object the scanner serves, holding what it publishes.</summary>
    Public Class VMControl
        Inherits MarshalByRefObject
        Implements IVMControl.IVMControl

        Public Event LibCalled(ByVal message As String) Implements IVMControl.IVMControl.LibCalled

        Public Property pUIClosing As Boolean Implements IVMControl.IVMControl.pUIClosing
        Public Property pUILoaded As Boolean Implements IVMControl.IVMControl.pUILoaded
        Public Property pEnabled As Boolean Implements IVMControl.IVMControl.pEnabled
        Public Property pVisible As Boolean Implements IVMControl.IVMControl.pVisible
        Public Property pDisconnecting As Boolean Implements IVMControl.IVMControl.pDisconnecting
        Public Property pRackStateChanged As Boolean Implements IVMControl.IVMControl.pRackStateChanged
        Public Property pReadComplete As Boolean Implements IVMControl.IVMControl.pReadComplete
        Public Property pbPassFailCheckStatus As Boolean Implements IVMControl.IVMControl.pbPassFailCheckStatus
        Public Property pnNumberFound As Integer Implements IVMControl.IVMControl.pnNumberFound
        Public Property pnNumberExpected As Integer Implements IVMControl.IVMControl.pnNumberExpected
        Public Property plProcessTime As Long Implements IVMControl.IVMControl.plProcessTime
        Public Property pRackData As String(,) Implements IVMControl.IVMControl.pRackData
        Public Property pOneDimensionalRackData As String() Implements IVMControl.IVMControl.pOneDimensionalRackData

        Public Sub LibCall(ByVal message As String) Implements IVMControl.IVMControl.LibCall
            If message = "Read" Then pReadComplete = False
            RaiseEvent LibCalled(message)
        End Sub

        ''' <summary>The object lives as long as the scanner serves it.</summary>
        Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing
        End Function
    End Class
End Namespace
