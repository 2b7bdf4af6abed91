Imports System.IO
Imports System.Reflection
Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: users, auto login, ROI and snapshot, settings, utilities, help, tray.</summary>
Public Class ScannerWindowTests

    <Fact>
    Public Sub AUserIsAddedChangedAndRemovedAndKeptAcrossARestart()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Show Users Tab").Checked = True
        Dim users = Find(Of ComboBox)(f, "cboUser")
        Find(Of TabControl)(f, "tabExport").SelectedTab = Find(Of TabPage)(f, "tabUsers")
        Pump(200)
        users.Text = "bob"
        Find(Of RadioButton)(f, "radUserStandard").Checked = True
        Assert.Equal({"New User"}, AnswerDialogs(Sub() Find(Of Button)(f, "btnUserAdd").PerformClick(), {"secret"}))
        Assert.Equal({"admin", "bob"}, users.Items.Cast(Of String))
        ' Log out with the focus still on the Users tab, which the log out removes; in as bob.
        users.Focus()
        AnswerDialogs(Sub() MenuItem(f, "Log Out").PerformClick(), {"bob/secret"})
        Assert.Equal("bob", Find(Of Label)(f, "lblUserID").Text)
        ShutDown(f)

        f = StartScanner("bob/secret")
        Assert.Equal("Standard", Find(Of Label)(f, "lblUserLevel").Text)
        Assert.False(MenuItem(f, "Options").Visible)
        ' Log out, and in again as admin, who makes bob an admin.
        AnswerDialogs(Sub() MenuItem(f, "Log Out").PerformClick(), {"admin/admin"})
        Assert.Equal("Admin", Find(Of Label)(f, "lblUserLevel").Text)
        MenuItem(f, "Show Users Tab").Checked = True
        Find(Of TabControl)(f, "tabExport").SelectedTab = Find(Of TabPage)(f, "tabUsers")
        Pump(200)
        users = Find(Of ComboBox)(f, "cboUser")
        users.SelectedIndex = 1
        Assert.True(Find(Of RadioButton)(f, "radUserStandard").Checked)
        Find(Of RadioButton)(f, "radUserAdmin").Checked = True
        Find(Of Button)(f, "btnUpdateUserLevel").PerformClick()
        ShutDown(f)

        f = StartScanner("bob/secret")
        Assert.Equal("Admin", Find(Of Label)(f, "lblUserLevel").Text)
        MenuItem(f, "Show Users Tab").Checked = True
        Find(Of TabControl)(f, "tabExport").SelectedTab = Find(Of TabPage)(f, "tabUsers")
        Pump(200)
        Find(Of ComboBox)(f, "cboUser").SelectedIndex = 1
        Find(Of Button)(f, "btnUserRemove").PerformClick()
        ShutDown(f)

        f = New frmSmartScan
        Dim texts = AnswerDialogs(Sub() f.Show(), {"bob/secret", "OK", "admin/admin"})
        Assert.Equal("User [bob] not found", texts(1))
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub AutoLoginAsAdminOrUserSkipsTheLogin()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "As Admin").PerformClick()
        ShutDown(f)
        f = StartScanner()
        Assert.Equal("ADMIN", Find(Of Label)(f, "lblUserID").Text)
        MenuItem(f, "As User").PerformClick()
        Assert.False(MenuItem(f, "As Admin").Checked)
        ShutDown(f)
        f = StartScanner()
        Assert.Equal({"USER", "user"}, {Find(Of Label)(f, "lblUserID").Text, Find(Of Label)(f, "lblUserLevel").Text})
        Assert.False(MenuItem(f, "Options").Visible)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheRackROIIsMovedAndKeptForTheNextScanAndASnapshotIsSaved()
        FreshScanner()
        PointCameraAtRack(8, 12)
        Dim f = StartScanner("admin/admin")
        Dim texts = AnswerDialogs(Sub()
                                      MenuItem(f, "Set Rack ROI").PerformClick()
                                      PumpUntil(Function() Find(Of PictureBox)(f, "picROI").Visible, 10000)
                                  End Sub, {"OK"})
        Assert.Equal({"Please place a rack on the scanner, then click ok"}, texts)
        Dim picROI = Find(Of PictureBox)(f, "picROI")
        Dim config = CType(Field(f, "oCamConfigCurrent"), cCameraConfig)
        Assert.Equal({18, 40}, {config.XOffset, config.YOffset})
        ' Drag the rectangle 20 picture pixels right and 10 down.
        Dim start As New Point(picROI.Width \ 2, picROI.Height \ 2)
        Mouse(picROI, "OnMouseMove", MouseButtons.None, start)
        Mouse(picROI, "OnMouseDown", MouseButtons.Left, start)
        Mouse(picROI, "OnMouseMove", MouseButtons.Left, start + New Size(20, 10))
        Mouse(picROI, "OnMouseUp", MouseButtons.Left, start + New Size(20, 10))
        Dim iScale As Double = (RackArea.Right + 18) / picROI.Width
        Assert.InRange(config.XOffset, 18 + 20 * iScale - 2, 18 + 20 * iScale + 2)
        Assert.InRange(config.YOffset, 40 + 10 * (RackArea.Bottom + 16) / picROI.Height - 2, 40 + 10 * (RackArea.Bottom + 16) / picROI.Height + 2)
        Find(Of Button)(f, "btnLoad").PerformClick()
        Dim graph = CType(Find(Of AxElvoNo.AxElvoNo)(f, "mvSmart").GetOcx(), ElvoNo.IMVSCFilterGraph2)
        Assert.Equal(config.XOffset, CType(graph.GetFilter("Crop"), MVCrop.IMVCrop).xOffset)

        MenuItem(f, "Take Rack Snapshot").PerformClick()
        Assert.True(File.Exists(Module1.sImagesFolder & "\Snapshot0001_000001.bmp"))
        ShutDown(f)
    End Sub

    Private Shared Sub Mouse(ByVal c As Control, ByVal sEvent As String, ByVal button As MouseButtons, ByVal at As Point)
        GetType(Control).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(button, 1, at.X, at.Y, 0)})
    End Sub

    <Fact>
    Public Sub SettingsOfTheTabsAreKeptAndGlobalSettingsServeEveryUser()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        CType(Field(f, "oCSV"), cCSV).Delimiter = ";"
        MenuItem(f, "Use Global Settings for all Users").PerformClick()
        ShutDown(f)
        ' Another user of the machine, with settings of his own.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "vm-" & Guid.NewGuid().ToString("N")))
        f = StartScanner("admin/admin")
        Assert.True(MenuItem(f, "Use Global Settings for all Users").Checked)
        Assert.Equal(";", CType(Field(f, "oCSV"), cCSV).Delimiter)
        MenuItem(f, "Use Global Settings for all Users").PerformClick()
        ShutDown(f)
        Assert.False(File.Exists(Module1.sApplicationFolder & "\GlobalOption.ini"))
    End Sub

    <Fact>
    Public Sub UtilitiesOpenTheFoldersAndTracingStartsATraceFile()
        FreshScanner()
        Dim sLog As String = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("EXPLORER_LOG", sLog)
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "stubs", "explorer")) & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Open Current Config Folder").PerformClick()
        MenuItem(f, "Open Program Data Folder").PerformClick()
        MenuItem(f, "Open Trace Folder").PerformClick()
        PumpUntil(Function() File.ReadAllLines(sLog).Length = 3)
        Assert.Equal({Module1.sConfigFolder(False), Module1.sApplicationFolder, Module1.sTraceFolder}, File.ReadAllLines(sLog))
        File.Delete(Module1.sTraceFolder & "\Trace.Config")
        Dim texts = AnswerDialogs(Sub() MenuItem(f, "Enable Tracing").PerformClick(), {"OK"})
        Assert.StartsWith("Tracing is enabled.", texts(0))
        ShutDown(f)
        Dim before = Directory.GetFiles(Module1.sTraceFolder, "*.txt")
        Dim splash As New frmSplash With {.blAbout = True}
        splash.Show()
        Pump(200)
        Assert.NotEmpty(Directory.GetFiles(Module1.sTraceFolder, "*.txt").Except(before))
        Trace.Listeners.Clear()
        splash.Close()
        File.Delete(Module1.sTraceFolder & "\Trace.Config")
        File.Delete(sLog)
    End Sub

    <Fact>
    Public Sub AboutShowsTheSplashUntilClickedWithoutASecondMainWindow()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        Module1.fMain = f
        Dim iWindows As Integer = Application.OpenForms.OfType(Of frmSmartScan).Count
        MenuItem(f, "About").PerformClick()
        Dim about = Application.OpenForms.OfType(Of frmSplash).Single()
        PumpUntil(Function() about.Opacity >= 1)
        Pump(2500)
        Assert.True(about.Visible)
        Assert.Same(f, Module1.fMain)
        Assert.Equal(iWindows, Application.OpenForms.OfType(Of frmSmartScan).Count)
        Find(Of PictureBox)(about, "PictureBox1").GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(Of PictureBox)(about, "PictureBox1"), {EventArgs.Empty})
        PumpUntil(Function() about.IsDisposed)
        Assert.True(about.IsDisposed)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub StartedMinimizedTheTrayShowsItAndShutdownEnds()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        MenuItem(f, "Start Minimized").Checked = True
        ShutDown(f)
        f = StartScanner("admin/admin")
        Dim show = Find(Of ToolStripMenuItem)(f, "mnuShow")
        Assert.Equal("Show", show.Text)
        show.PerformClick()
        Assert.Equal("Hide", show.Text)
        MenuItem(f, "Shutdown").PerformClick()
        Assert.True(f.IsDisposed)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub ShowNoTubeValuesPutsTheMeasuredBrightnessInTheGrid()
        FreshScanner()
        PointCameraAtRack(8, 12, {"0,0"})
        Dim f = StartWithTCP()
        MenuItem(f, "Show No Tube Values").PerformClick()
        Using client As New Net.Sockets.TcpClient("127.0.0.1", iPort)
            ScanByTCP(f, client)
        End Using
        Dim grid = Find(Of DataGridView)(f, "dg")
        Assert.Equal(0.0, CDbl(grid.Rows(0).Cells(0).Value))
        Assert.InRange(CDbl(grid.Rows(0).Cells(1).Value), 100.0, 255.0)
        Assert.Equal(Color.Red, grid.Rows(0).Cells(0).Style.BackColor)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub TheResultsTableIsShownAfterTheLoginALogOutAndRackMode()
        FreshScanner()
        PointCameraAtRack(8, 12)
        Dim f = StartWithTCP()
        Dim tabs = Find(Of TabControl)(f, "tabExport")
        Dim shown As Func(Of Boolean) = Function() tabs.SelectedTab Is Find(Of TabPage)(f, "tabResults") AndAlso tabs.SelectedTab.Visible AndAlso Find(Of ToolStrip)(f, "ToolStrip3").Visible
        Assert.True(shown())
        ' Log out from another page, which the log out removes, and in again.
        MenuItem(f, "Show TCP/IP Tab").Checked = True
        tabs.SelectedTab = Find(Of TabPage)(f, "tabTCP")
        AnswerDialogs(Sub() MenuItem(f, "Log Out").PerformClick(), {"admin/admin"})
        Assert.True(shown())
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        Find(Of Button)(f, "btnSingleTubeMode").PerformClick()
        Assert.Equal("Single Tube Mode", Find(Of Button)(f, "btnSingleTubeMode").Text)
        Assert.True(shown())
        Using client As New Net.Sockets.TcpClient("127.0.0.1", iPort)
            ScanByTCP(f, client)
        End Using
        Assert.True(shown())
        Assert.Contains(TubeCode(7, 11), Find(Of TextBoxBase)(f, "txtResults").Text)
        ShutDown(f)
    End Sub

End Class
