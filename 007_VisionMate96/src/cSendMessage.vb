''' <summary>
''' Sends text as keystrokes to the window that has the keyboard focus, as a keyboard would type it:
''' through the X server's XTEST extension, so they reach whichever program has the focus (under
''' Mono, SendKeys reaches only this program's own active form, and fails there).
''' </summary>
Public Class cSendMessage
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal pName As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal pDisplay As IntPtr) As Integer
    Private Declare Function XSync Lib "libX11.so.6" (ByVal pDisplay As IntPtr, ByVal blDiscard As Boolean) As Integer
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal pDisplay As IntPtr, ByVal pKeysym As IntPtr) As Byte
    Private Declare Function XKeycodeToKeysym Lib "libX11.so.6" (ByVal pDisplay As IntPtr, ByVal iKeycode As Byte, ByVal iIndex As Integer) As IntPtr
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal pDisplay As IntPtr, ByVal iKeycode As UInteger, ByVal blPress As Boolean, ByVal iDelay As UIntPtr) As Integer

    Private Const XK_Return As Integer = &HFF0D
    Private Const XK_Tab As Integer = &HFF09
    Private Const XK_Shift_L As Integer = &HFFE1

    ''' <summary>blWait waits until the keystrokes have been handled.</summary>
    Public Sub SendString(ByVal sText As String, ByVal blWait As Boolean)
        Dim pDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        If pDisplay = IntPtr.Zero Then Throw New InvalidOperationException("No X display to send the keystrokes to.")
        Try
            Dim iShift As Byte = XKeysymToKeycode(pDisplay, New IntPtr(XK_Shift_L))
            For Each c As Char In sText
                Dim iKeysym As Integer = AscW(c)
                If c = vbCr Or c = vbLf Then iKeysym = XK_Return
                If c = vbTab Then iKeysym = XK_Tab
                Dim iKey As Byte = XKeysymToKeycode(pDisplay, New IntPtr(iKeysym))
                If iKey = 0 Then Continue For
                ' A character on the key's second level (capitals, most punctuation) takes Shift.
                Dim blShift As Boolean = XKeycodeToKeysym(pDisplay, iKey, 0).ToInt32 <> iKeysym
                If blShift Then XTestFakeKeyEvent(pDisplay, iShift, True, UIntPtr.Zero)
                XTestFakeKeyEvent(pDisplay, iKey, True, UIntPtr.Zero)
                XTestFakeKeyEvent(pDisplay, iKey, False, UIntPtr.Zero)
                If blShift Then XTestFakeKeyEvent(pDisplay, iShift, False, UIntPtr.Zero)
            Next
            XSync(pDisplay, False)
        Finally
            XCloseDisplay(pDisplay)
        End Try
        If blWait Then Application.DoEvents()
    End Sub

End Class
