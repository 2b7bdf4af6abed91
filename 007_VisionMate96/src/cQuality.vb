' Runs configurable quality checks on a two-dimensional grid of tube code strings and reports each
' outcome through an event. Setting Rack stores the grid, records its upper bounds, flattens it
' row by row for the per-code tests and sizes the per-position error grids. Rack must therefore be
' set before CheckRack, and aDensity must be filled to the same bounds before a density check
' runs. The length, prefix and mask checks filter the flat copy with Array.FindAll and map the
' failing codes back to grid positions through BuildReturnArray. The density check walks the grid
' directly, and the sequential check compares the trailing digits of every code. The
' ComponentModel attributes name and group the settings for display in a property grid.
Imports System.ComponentModel

Public Class cQuality
#Region "Class Level Variables"
    ''' <summary>
    ''' Switches read by CheckRack; each check stays off until its CodeCheck property is set True.
    ''' </summary>
    Private blCheckLength As Boolean = False
    Private blCheckPrefix As Boolean = False
    Private blCheckDensity As Boolean = False
    Private blCheckMask As Boolean = False
    Private blCheckSequential As Boolean = False
    ''' <summary>
    ''' Expected values for the checks; the default length of 12 matches the twelve characters of
    ''' the default mask.
    ''' </summary>
    Private iLength As Integer = 12
    Private sPrefix As String = ""
    ''' <summary>
    ''' Compared exactly with each aDensity entry, so it is not a minimum.
    ''' </summary>
    Private iDensity As Integer = 10
    Private sMask As String = "AANNNNNNNNNN"
    ''' <summary>
    ''' Per-position result grids, sized by the Rack setter to the rack's bounds; a filled cell
    ''' holds the failing tube's text and an empty cell is Nothing.
    ''' </summary>
    Public retPrefixErrors As String(,)
    Public retLengthErrors As String(,)
    Public retMaskErrors As String(,)
    Public retCodesExist As String(,)
    Public retDensityErrors As String(,)
#End Region

#Region "Events"
    ''' <summary>
    ''' Each check reports through its own event, with True meaning every position passed.
    ''' </summary>
    Public Event LengthCheckResult(ByVal blPassed As Boolean)
    Public Event PrefixCheckResult(ByVal blPassed As Boolean)
    Public Event MaskCheckResult(ByVal blPassed As Boolean)
    Public Event DensityCheckResult(ByVal blPassed As Boolean)
    Public Event SequentialCheckResult(ByVal blPassed As Boolean)
    Public Event NoChecksResult()
#End Region

#Region "Private variables"
    ''' <summary>
    ''' Tubes is the grid as given, and aTubes is its flat row-by-row copy used by the Array.FindAll
    ''' checks; iTubesX and iTubesY hold upper bounds, not counts.
    ''' </summary>
    Private Tubes(,) As String
    Private aTubes() As String
    Private iTubesX As Integer = 0
    Private iTubesY As Integer = 0
    ''' <summary>
    ''' Filled by the caller with one density per position and indexed by CheckDensity with the same
    ''' bounds as the rack.
    ''' </summary>
    Public aDensity(,) As Integer
    ''' <summary>
    ''' Tube texts that the length, prefix and mask checks always count as failures, whatever the
    ''' settings; NoReadText and NoTubeText replace them.
    ''' </summary>
    Private sNoReadText As String = "No Read"
    Private sNoTubeText As String = "No Tube"
#End Region

#Region "AccessorMethods"
    WriteOnly Property NoReadText() As String
        Set(ByVal value As String)
            sNoReadText = value
        End Set
    End Property
    WriteOnly Property NoTubeText() As String
        Set(ByVal value As String)
            sNoTubeText = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before CheckRack; it also empties every error grid, because ReDim without
    ''' Preserve reallocates them.
    ''' </summary>
    WriteOnly Property Rack() As String(,)
        Set(ByVal value As String(,))
            Tubes = value
            ' For an 8 by 12 rack these are 7 and 11.
            iTubesX = value.GetUpperBound(0)
            iTubesY = value.GetUpperBound(1)
            aTubes = ConvertTubesArray()
            ReDim retLengthErrors(iTubesX, iTubesY)
            ReDim retPrefixErrors(iTubesX, iTubesY)
            ReDim retMaskErrors(iTubesX, iTubesY)
            ReDim retDensityErrors(iTubesX, iTubesY)
            ReDim retCodesExist(iTubesX, iTubesY)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' The attributes give each setting a display name, description and category for a property
    ''' grid; the mask letters are described on CodeCheckMask.
    ''' </summary>
    <DisplayName("Expected Code Mask"), Description("The expected mask format of the codes."), Category("QC Settings")> Property Mask() As String
        Get
            Return sMask
        End Get
        Set(ByVal value As String)
            sMask = value
        End Set
    End Property

    <DisplayName("Expected Code Density"), Description("The expected code density of the codes."), Category("QC Settings")> Property Density() As Integer
        Get
            Return iDensity
        End Get
        Set(ByVal value As Integer)
            iDensity = value
        End Set
    End Property

    <DisplayName("Expected Code Prefix"), Description("The expected first characters in the codes."), Category("QC Settings")> Property Prefix() As String
        Get
            Return sPrefix
        End Get
        Set(ByVal value As String)
            sPrefix = value
        End Set
    End Property

    <DisplayName("Expected Code Length"), Description("The expected length of the codes."), Category("QC Settings")> Property Length() As Integer
        Get
            Return iLength
        End Get
        Set(ByVal value As Integer)
            iLength = value
        End Set
    End Property

    <DisplayName("Code Length Check Enabled"), Description("Enable / disable the checking of the code length."), Category("Enabled Code Checks")> Property CodeCheckLength() As Boolean
        Get
            Return blCheckLength
        End Get
        Set(ByVal value As Boolean)
            blCheckLength = value
        End Set
    End Property

    <DisplayName("Code Prefix Check Enabled"), Description("Enable / disable the checking of the code Prefix."), Category("Enabled Code Checks")> Property CodeCheckPrefix() As Boolean
        Get
            Return blCheckPrefix
        End Get
        Set(ByVal value As Boolean)
            blCheckPrefix = value
        End Set
    End Property

    <DisplayName("Code Density Check Enabled"), Description("Enable / disable the checking of the code Density."), Category("Enabled Code Checks")> Property CodeCheckDensity() As Boolean
        Get
            Return blCheckDensity
        End Get
        Set(ByVal value As Boolean)
            blCheckDensity = value
        End Set
    End Property

    <DisplayName("Code Mask Check Enabled"), Description("Enable / disable the checking of the code Mask. ('N' = any single numberical character; 'a' = any single lowercase alphabetic character; 'A' = any single uppercase alphabetic character; '?' = any single character.)"), Category("Enabled Code Checks")> Property CodeCheckMask() As Boolean
        Get
            Return blCheckMask
        End Get
        Set(ByVal value As Boolean)
            blCheckMask = value
        End Set
    End Property

    <DisplayName("Codes are Sequential Check Enabled"), Description("Enable / disable checking that the codes in the rack are sequetial."), Category("Enabled Code Checks")> Property CodeCheckSequential() As Boolean
        Get
            Return blCheckSequential
        End Get
        Set(ByVal value As Boolean)
            blCheckSequential = value
        End Set
    End Property

    ''' <summary>
    ''' Only the enabled checks run, always in the order length, prefix, mask, density, sequential.
    ''' Each one raises its own result event; with none enabled, NoChecksResult is raised.
    ''' </summary>
    Public Sub CheckRack()
        ' Stays True only if every switch below is off.
        Dim blNoChecks As Boolean = True
        If blCheckLength = True Then
            blNoChecks = False
            CheckLength()
        End If

        If blCheckPrefix = True Then
            blNoChecks = False
            CheckPrefix()
        End If

        If blCheckMask = True Then
            blNoChecks = False
            CheckMask()
        End If

        If blCheckDensity = True Then
            blNoChecks = False
            CheckDensity()
        End If

        If blCheckSequential = True Then
            blNoChecks = False
            CheckSequential()
        End If

        If blNoChecks Then RaiseEvent NoChecksResult()
    End Sub

    ''' <summary>
    ''' Copies the grid row by row into a flat array of (X+1)*(Y+1) entries, so Tubes(x, y) lands at
    ''' index x*(Y+1)+y; with bounds 7 and 11, Tubes(1, 0) goes to index 12. On an exception it logs
    ''' the error and returns Nothing.
    ''' </summary>
    Private Function ConvertTubesArray() As String()
        Try
            Dim aNewArray() As String = Nothing
            Dim iSize As Integer = (iTubesX + 1) * (iTubesY + 1)
            ReDim aNewArray(iSize - 1)
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim ctr As Integer = 0
            For x = 0 To iTubesX
                For y = 0 To iTubesY
                    aNewArray(ctr) = Tubes(x, y)
                    ctr += 1
                Next
            Next
            Return aNewArray
        Catch ex As Exception
            ' Logs the method name, the current time and the full exception to the trace
            ' listeners.
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a grid from a list of failing codes by searching the whole rack for each one and
    ''' copying it to every position whose text equals it, so a duplicated code marks all of its
    ''' positions; positions never matched stay Nothing.
    ''' </summary>
    Private Function BuildReturnArray(ByVal aArray() As String) As String(,)
        Try
            ' A fresh array on each call, so nothing from an earlier result carries over.
            Dim newTubes(iTubesX, iTubesY) As String
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim c As Integer = 0
            Dim sTube As String = Nothing
            Dim iUB As Integer = aArray.GetUpperBound(0)

            For c = 0 To iUB
                sTube = aArray(c)
                For x = 0 To iTubesX
                    For y = 0 To iTubesY
                        If Tubes(x, y) = sTube Then
                            newTubes(x, y) = sTube
                        End If
                    Next
                Next
            Next
            Return newTubes
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
            Return Nothing
        End Try
    End Function
#Region "Density Check Subs and Functions"
    ''' <summary>
    ''' Walks the grid directly, unlike the per-code checks, and rewrites every cell of
    ''' retDensityErrors on each run; with an expected value of 10, a density of either 9 or 11
    ''' fails.
    ''' </summary>
    Private Sub CheckDensity()
        Try
            Dim blDensityGood As Boolean = True
            Dim x As Integer = 0
            Dim y As Integer = 0
            For x = 0 To iTubesX
                For y = 0 To iTubesY
                    If aDensity(x, y) <> iDensity Then
                        retDensityErrors(x, y) = Tubes(x, y)
                        blDensityGood = False
                    Else
                        retDensityErrors(x, y) = Nothing
                    End If
                Next
            Next
            RaiseEvent DensityCheckResult(blDensityGood)

        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Prefix Check Subs and Functions"
    ''' <summary>
    ''' Flat codes are filtered by IsWrongPrefix and mapped back to the grid only on failure; on a
    ''' pass, retPrefixErrors keeps whatever it held before.
    ''' </summary>
    Private Sub CheckPrefix()
        Try
            Dim badPrefixes As String() = CheckCodePrefix(aTubes)
            If badPrefixes.Length > 0 Then
                retPrefixErrors = BuildReturnArray(badPrefixes)
                RaiseEvent PrefixCheckResult(False)
            Else
                RaiseEvent PrefixCheckResult(True)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Placeholder texts fail before StartsWith is tried; with prefix AB, AB0001 passes and XY0001
    ''' fails. If an exception is caught, the function ends without a Return and so yields False,
    ''' which counts the entry as a pass.
    ''' </summary>
    Private Function IsWrongPrefix(ByVal value As String) As Boolean
        Try
            If value = sNoReadText Then Return True
            If value = sNoTubeText Then Return True
            Return Not value.StartsWith(sPrefix)
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Function
    Private Function CheckCodePrefix(ByVal values() As String) As String()
        Return Array.FindAll(values, AddressOf IsWrongPrefix)
    End Function
#End Region

#Region "Length Check Subs and Functions"
    ''' <summary>
    ''' Follows the same flow as CheckPrefix and writes retLengthErrors on failure.
    ''' </summary>
    Private Sub CheckLength()
        Try
            Dim badCodes As String() = CheckCodeLength(aTubes)
            If badCodes.Length > 0 Then
                retLengthErrors = BuildReturnArray(badCodes)
                RaiseEvent LengthCheckResult(False)
            Else
                RaiseEvent LengthCheckResult(True)
            End If
        Catch ex As Exception
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod().Name & Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each test can only set the flag, so any single test that fails marks the code; with length
    ''' 12, AB1234567890 passes and AB123 fails.
    ''' </summary>
    Private Function IsWrongLength(ByVal value As String) As Boolean
        Dim blResult As Boolean = False
        If value = sNoReadText Then blResult = True
        If value = sNoTubeText Then blResult = True
        If value.Length <> iLength Then blResult = True
        Return blResult
    End Function
    Private Function CheckCodeLength(ByVal values() As String) As String()
        Return Array.FindAll(values, AddressOf IsWrongLength)
    End Function
#End Region

#Region "Mask Check Subs and Functions"
    ''' <summary>
    ''' Unlike the other checks it has no exception handler, so an error raised in IsWrongMask
    ''' propagates out of CheckRack.
    ''' </summary>
    Private Sub CheckMask()
        Dim badMasks As String() = CheckCodeMask(aTubes)
        If badMasks.Length > 0 Then
            retMaskErrors = BuildReturnArray(badMasks)
            RaiseEvent MaskCheckResult(False)
        Else
            RaiseEvent MaskCheckResult(True)
        End If
    End Sub

    ''' <summary>
    ''' Requires equal lengths and then compares the code with the mask one character at a time. 'A'
    ''' needs ASCII 65 to 90 (A to Z), 'a' needs 97 to 122, and 'N' needs 48 to 57 (0 to 9); '?' and
    ''' any other mask character accept anything. With mask AANNNNNNNNNN, XY0123456789 passes, and
    ''' Xy0123456789 fails at position 1 because y is 121.
    ''' </summary>
    Private Function IsWrongMask(ByVal Value As String) As Boolean
        Dim blResult As Boolean = False
        Dim CharToCheck As Char
        Dim MaskChar As Char = Nothing
        Dim CodeChar As Char = Nothing
        Dim ctr As Integer = 0
        If Value = sNoReadText Then Return True
        If Value = sNoTubeText Then Return True
        ' Checked first so that the Substring calls below never run past the end of the code.
        If sMask.Length <> Value.Length Then Return True
        For ctr = 0 To sMask.Length - 1
            MaskChar = CType(sMask.Substring(ctr, 1), Char)
            CodeChar = CType(Value.Substring(ctr, 1), Char)
            Select Case MaskChar
                Case "?"
                Case "A"
                    Try
                        If Asc(CodeChar) < 65 Or Asc(CodeChar) > 90 Then
                            Return True
                        End If
                    Catch ex As Exception
                        Return True
                    End Try
                Case "a"
                    Try
                        If Asc(CodeChar) < 97 Or Asc(CodeChar) > 122 Then
                            Return True
                        End If
                    Catch ex As Exception
                        Return True
                    End Try
                Case "N"
                    Try
                        If Asc(CodeChar) < 48 Or Asc(CodeChar) > 57 Then
                            Return True
                        End If
                    Catch ex As Exception
                        Return True
                    End Try
            End Select
        Next
        Return False
    End Function

    Private Function CheckCodeMask(ByVal values() As String) As String()
        Return Array.FindAll(values, AddressOf IsWrongMask)
    End Function
#End Region

#Region "Sequential QC"
    ''' <summary>
    ''' Keeps only the digits after the last non-digit character, because any non-digit resets the
    ''' buffer; AB0012 gives 12 and 12A34 gives 34.
    ''' </summary>
    Private Function ConvertCodeToInt(ByVal sCode As String) As Long
        Dim sValue As String = sCode
        Dim c As Char = Nothing
        Dim i As String = String.Empty
        Dim x As Integer = 0
        For Each c In sValue
            If IsNumeric(c) = True Then
                i += c
            Else
                i = Nothing
            End If
        Next
        Return CType(i, Long)
    End Function

    ''' <summary>
    ''' Order within the rack does not matter because the values are sorted first; 101, 103, 102
    ''' sorts to 101, 102, 103 and passes, while a repeated value gives a difference of 0 and fails.
    ''' A rack of one tube passes because the comparison loop never runs.
    ''' </summary>
    Private Sub CheckSequential()
        Dim blSequential As Boolean = True
        ' Rebuilds the same flat row-by-row array as aTubes from Tubes.
        Dim sItems() As String = ConvertTubesArray()
        Dim lngArray(sItems.Length - 1) As Long
        Dim iCount As Integer = 0
        For iCount = 0 To sItems.Length - 1
            lngArray(iCount) = ConvertCodeToInt(sItems(iCount))
        Next
        Array.Sort(lngArray)
        For iCount = 1 To lngArray.Length - 1
            If (lngArray(iCount) - lngArray(iCount - 1) <> 1) Then
                blSequential = False
                Exit For
            End If
        Next iCount
        RaiseEvent SequentialCheckResult(blSequential)
    End Sub

#End Region

End Class
