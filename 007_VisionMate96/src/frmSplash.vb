''' <summary>
''' Used as the startup main form. Its only content is the designer's logo picture.
''' </summary>
Partial Public Class frmSplash

    Dim blRising As Boolean = False
    Public blAbout As Boolean = False

    Public Event Finished()

    ''' <summary>
    ''' Tracing only starts when Trace.Config exists in the trace folder. Output goes to a new file
    ''' named by the current timestamp.
    ''' </summary>
    Private Sub EnableTrace()
        Try
            Dim diTrace As New IO.DirectoryInfo(VisionMate_96.Module1.sTraceFolder)
            If diTrace.Exists = False Then VisionMate_96.Module1.CreateFolder(VisionMate_96.Module1.sTraceFolder)
            diTrace = Nothing
            Dim fiConfig As New IO.FileInfo(VisionMate_96.Module1.sTraceFolder & "\Trace.Config")
            If fiConfig.Exists = True Then
                VisionMate_96.Module1.tSwitch = New TraceSwitch("VMTrace", "VisionMate High Speed Debugging Trace")
                VisionMate_96.Module1.tSwitch.Level = TraceLevel.Info
                ' AutoFlush writes each trace line to the file straight away, without an explicit
                ' flush.
                Trace.AutoFlush = True
                Dim oTraceListener As New TextWriterTraceListener(VisionMate_96.Module1.sTraceFolder & "\" & Now.ToString("yyyyMMddHHmmss") & ".txt")
                'Add a listener.
                Trace.Listeners.Add(oTraceListener)
                'Write some trace output.
                Trace.TraceInformation("Tracing started " & Now.ToString)
            End If
            fiConfig = Nothing
        Catch ex As Exception
            Trace.TraceError(Reflection.MethodBase.GetCurrentMethod.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub
    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This runs before the folders are created, so it creates the trace folder itself.
            EnableTrace()
        Catch ex As Exception

        End Try

        Try
            VisionMate_96.Module1.CreateFolder(VisionMate_96.Module1.sConfigFolder(False))
            VisionMate_96.Module1.CreateFolder(VisionMate_96.Module1.sImagesFolder)
            VisionMate_96.Module1.CreateFolder(VisionMate_96.Module1.sTraceFolder)
            VisionMate_96.Module1.CreateFolder(VisionMate_96.Module1.sLogsFolder)
        Catch ex As Exception

        End Try

        Try
            Dim bm As Bitmap = PictureBox1.Image
            Dim tCol As Color = bm.GetPixel(5, 5)
            BackColor = Color.White
            TransparencyKey = Color.White
            bm = Nothing

            ' At 0.01 opacity per 10 ms tick, the fade in takes at least 100 ticks.
            blRising = True
            Me.Opacity = 0
            timFade.Interval = 10
            timFade.Enabled = True
            If blAbout = False Then
                ' The main window is built during load but shown only after the fade out. About
                ' mode skips it.
                VisionMate_96.Module1.fMain = New VisionMate_96.frmSmartScan
            End If
        Catch ex As Exception
            Trace.TraceError(Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub timFade_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timFade.Tick
        Try
            If blRising = True Then
                If Me.Opacity < 1 Then
                    Me.Opacity += 0.01
                Else
                    blRising = False
                    If blAbout = False Then
                        ' Full opacity is held for 2000 ms. The next tick then starts the fade out
                        ' and resets the interval to 10.
                        timFade.Interval = 2000
                    Else
                        ' In About mode the splash stays fully visible until a click re-enables
                        ' the timer. With blRising False, the timer then fades it out.
                        timFade.Enabled = False
                    End If
                End If
            Else
                timFade.Interval = 10
                If Me.Opacity > 0 Then
                    Me.Opacity -= 0.01
                Else
                    ' At startup the splash stays open, at zero opacity, behind the main window.
                    If blAbout = False Then
                        timFade.Enabled = False
                        VisionMate_96.Module1.fMain.Show()
                        GC.Collect()
                    Else
                        Me.Close()
                        Me.Dispose()
                        GC.Collect()
                    End If
                End If
            End If

        Catch ex As Exception
            Trace.TraceError(Reflection.MethodBase.GetCurrentMethod.Name & Date.Now.ToString & " Error is: " & ex.ToString)
        End Try
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If blAbout = True Then
            timFade.Enabled = True
        End If
    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick

    End Sub

    ''' <summary>
    ''' PictureBox1 fills the form, so most clicks arrive here rather than at the form's own
    ''' handler.
    ''' </summary>
    Private Sub PictureBox1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If blAbout = True Then
            timFade.Enabled = True
        End If
    End Sub
End Class
