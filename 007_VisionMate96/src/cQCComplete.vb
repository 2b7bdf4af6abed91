''' <summary>
''' Tracks five check flags and raises ChecksComplete once a caller has set blStart and all five are
''' True. Each property setter stores its flag, and assigning True re-tests all five through
''' AllChecksDone. A flag set to False holds back the event until it is set True again. Raising the
''' event clears blStart, so it fires at most once until blStart is set again. Reset disarms and
''' restores every flag to True without raising anything.
''' </summary>
Public Class cQCComplete
    Private m_Length As Boolean = True
    Private m_Mask As Boolean = True
    Private m_Prefix As Boolean = True
    Private m_Density As Boolean = True
    Private m_Sequential As Boolean = True
    Private blResetting As Boolean = False
    Public blStart As Boolean = False

    ''' <summary>
    ''' Assigns the fields directly rather than through the properties, so no check runs, and
    ''' blStart is cleared first and stays False.
    ''' </summary>
    Public Sub Reset()
        blStart = False
        blResetting = True
        m_Length = True
        m_Mask = True
        m_Prefix = True
        m_Density = True
        m_Sequential = True
        blResetting = False
    End Sub

    Public Event ChecksComplete()

    ''' <summary>
    ''' Raises ChecksComplete at once, regardless of blStart and the flags.
    ''' </summary>
    Public Sub NoChecks()
        RaiseEvent ChecksComplete()
    End Sub

    Public Property blLength() As Boolean
        Get
            blLength = m_Length
        End Get
        Set(ByVal Value As Boolean)
            m_Length = Value
            If Value = True Then
                AllChecksDone()
            End If
        End Set
    End Property

    Public Property blMask() As Boolean
        Get
            blMask = m_Mask
        End Get
        Set(ByVal Value As Boolean)
            m_Mask = Value
            If Value = True Then
                AllChecksDone()
            End If
        End Set
    End Property

    Public Property blPrefix() As Boolean
        Get
            blPrefix = m_Prefix
        End Get
        Set(ByVal Value As Boolean)
            m_Prefix = Value
            If Value = True Then
                AllChecksDone()
            End If
        End Set
    End Property

    Public Property blDensity() As Boolean
        Get
            blDensity = m_Density
        End Get
        Set(ByVal Value As Boolean)
            m_Density = Value
            If Value = True Then
                AllChecksDone()
            End If
        End Set
    End Property

    Public Property blSequential() As Boolean
        Get
            blSequential = m_Sequential
        End Get
        Set(ByVal Value As Boolean)
            m_Sequential = Value
            If Value = True Then
                AllChecksDone()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: with blStart True and only mask False, setting blLength True does nothing, and
    ''' setting blMask True then raises the event and clears blStart.
    ''' </summary>
    Private Sub AllChecksDone()
        If blStart = True Then
            If blResetting = False Then
                If m_Length = True Then
                    If m_Mask = True Then
                        If m_Prefix = True Then
                            If m_Density = True Then
                                If m_Sequential = True Then
                                    blStart = False
                                    RaiseEvent ChecksComplete()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
