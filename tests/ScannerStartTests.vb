Imports Xunit
Imports VisionMate_96

''' <summary>007 VisionMate96: start, login and settings kept.</summary>
Public Class ScannerStartTests

    <Fact>
    Public Sub StartsFromTheSplashToTheMainWindowAfterALogin()
        FreshScanner()
        Dim splash As New frmSplash
        AnswerDialogs(Sub()
                          splash.Show()
                          PumpUntil(Function() Module1.fMain IsNot Nothing AndAlso Module1.fMain.Visible AndAlso Find(Of Label)(Module1.fMain, "lblUserID").Text <> "")
                      End Sub, {"admin/admin"})
        Dim f As frmSmartScan = Module1.fMain
        Assert.Equal("admin", Find(Of Label)(f, "lblUserID").Text)
        Assert.Equal("Admin", Find(Of Label)(f, "lblUserLevel").Text)
        Assert.Equal({"tabResults"}, Find(Of TabControl)(f, "tabExport").TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
        Assert.True(MenuItem(f, "Options").Visible)
        ' No licence dongle here: the hardware check says so in the title.
        Assert.EndsWith("  ****Hardware Error****", f.Text)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub LoginRefusesAWrongPasswordAndCancelCloses()
        FreshScanner()
        Dim texts As New List(Of String)
        Dim f As New frmSmartScan
        ' Cancel closes the window while it loads, which Mono reports from Show; the splash catches it so.
        texts = AnswerDialogs(Sub()
                                  Try
                                      f.Show()
                                  Catch ex As ObjectDisposedException
                                  End Try
                              End Sub, {"admin/wrong", "OK", "nobody/admin", "OK", "Cancel"})
        Pump(200)
        Assert.Equal({"VisionMate Login", "Password for user [admin ] is incorrect", "VisionMate Login", "User [nobody] not found", "VisionMate Login"}, texts)
        Assert.True(f.IsDisposed)
        ShutDown(f)
    End Sub

    <Fact>
    Public Sub ASettingChangedInOneRunIsReadBackInTheNext()
        FreshScanner()
        Dim f = StartScanner("admin/admin")
        Assert.True(MenuItem(f, "Enable AutoScan Function").Checked)
        MenuItem(f, "Enable AutoScan Function").PerformClick()
        Find(Of RadioButton)(f, "radExpectedVariable").Checked = True
        Find(Of TextBox)(f, "txtExpectedVariable").Text = "40"
        ShutDown(f)

        f = StartScanner("admin/admin")
        Assert.False(MenuItem(f, "Enable AutoScan Function").Checked)
        Assert.Equal("40", Find(Of TextBox)(f, "txtExpectedVariable").Text)
        ' Settings that cannot be written are reported.
        Dim sSettings As String = Module1.sConfigFolder() & "\MainSettings.config"
        IO.File.Delete(sSettings)
        IO.Directory.CreateDirectory(sSettings)
        Assert.Contains(AnswerDialogs(Sub() ShutDown(f), {}), Function(s) s.Contains("MainSettings.config"))
    End Sub

End Class
