Imports Xunit

''' <summary>004 DalmeNo on the sensor-board stand-in: rack switches, orientation, lights and modes.</summary>
Public Class SensorBoardTests

    Private ReadOnly events As New List(Of String)

    Private Function OpenBoard() As DalmeNo.DalmeNo
        Dim board As New DalmeNo.DalmeNo
        AddHandler board.RackPresent, Sub(b) events.Add("RackPresent " & b)
        AddHandler board.SwitchOrientationOn, Sub(b) events.Add("Orientation " & b)
        Assert.True(board.OpenPort())
        Assert.Equal("USB Serial Converter", board.Description)
        Return board
    End Function

    Private Sub Place(ByVal iPins As Integer)
        SetPins(iPins)
        Pump(300)
    End Sub

    <Fact>
    Public Sub RackPlacedAndRemovedTurnsTheLightsOnAndOff()
        PlugInSensorBoard()
        Dim board = OpenBoard()
        Place(1)
        Assert.Empty(events)
        Place(3)
        Assert.Equal({"RackPresent True"}, events)
        Assert.Equal(128 + 3, Pins())
        Place(128 + 1)
        Assert.Equal(1, events.Count)
        Place(0)
        Assert.Equal({"RackPresent True", "RackPresent False"}, events)
        Assert.Equal(0, Pins())
        Assert.True(board.ClosePort())
        ' The program reopens the port after a hardware check has closed it.
        Assert.True(board.OpenPort())
        board.ClosePort()
    End Sub

    <Fact>
    Public Sub OrientationSwitchIsReported()
        PlugInSensorBoard()
        Dim board = OpenBoard()
        Place(4)
        Assert.Equal({"Orientation True"}, events)
        Assert.True(board.RackOrientation)
        Place(0)
        Assert.Equal({"Orientation True", "Orientation False"}, events)
        Assert.False(board.RackOrientation)
        board.ClosePort()
    End Sub

    <Fact>
    Public Sub NuncModeNeedsOneSwitchAndRempModeUsesBitSix()
        PlugInSensorBoard()
        Dim board = OpenBoard()
        board.NuncMode = True
        board.RempMode = True
        Place(2)
        Assert.Equal({"RackPresent True"}, events)
        Assert.Equal(64 + 2, Pins())
        board.ClosePort()
        Assert.Equal(2, Pins())
    End Sub

    <Fact>
    Public Sub SoloModeKeepsTheLightsOnAndIgnoresTheSwitches()
        PlugInSensorBoard()
        Dim board = OpenBoard()
        board.SoloMode = True
        Assert.Equal(128, Pins())
        Place(128 + 3)
        Assert.Empty(events)
        board.ClosePort()
    End Sub

    <Fact>
    Public Sub NoBoardPluggedInFailsToOpen()
        UnplugSensorBoard()
        Assert.False(New DalmeNo.DalmeNo().OpenPort())
    End Sub

End Class
