' Shuts down the main scanning form and tidies its configuration files. The form-closing routine
' logs the shutdown and records the global-settings choice. It then, only when blLoginOk is set,
' saves the general settings and each loaded configuration object. After that it releases the
' sensor and COM ports, the TCP connection, the remoting server, the rack-removal form and the
' helper objects, clearing each field and forcing a collection. Each release step sits in its own
' Try block, so a failure in one step leaves the later steps to run. DeleteROIConfigFiles is a
' separate helper that removes every file in sConfigFolder whose name contains "CameraConfig" and
' reports success as a Boolean.
Imports System.Threading
Imports VisionMate_96.Module1
Imports System.Runtime.InteropServices
Imports DalmeNo

Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    Private Sub frmSmartScan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Every Catch clause below reuses this one local variable instead of declaring its own, so
        ' after any caught failure it holds the most recent exception.
        Dim ex As Exception


        LogMessage("Program shutting down")

        ' This runs before the login check, so the global-settings choice is passed on whether or
        ' not login succeeded.
        SetGlobalSettingsOption(Module1.blUseGlobalSettings)

        ' The same blLoginOk flag also controls each SaveProperties call below, so a session
        ' without a successful login skips every save but still releases every resource.
        If blLoginOk Then
            SaveSettings() ' Save settings here so that configs are updated
        End If

        ' Failures while unloading the configurations are swallowed without any trace, so a broken
        ' configuration cannot stop the rest of the shutdown.
        Try
            UnloadConfig()
        Catch ex
        End Try

        Try
            UnloadConfig1D()
        Catch ex
        End Try

        ' The server is told that the UI is closing before the remoting timer is stopped and the
        ' server reference is dropped further down.
        If Not server Is Nothing Then server.pUIClosing = True

        Try

            ' The icon is hidden before it is disposed, so it is removed from the notification
            ' area rather than left behind until the mouse passes over it.
            Me.NotifyIcon1.Visible = False
            Me.NotifyIcon1.Dispose()
            Me.NotifyIcon1.Visible = False

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' The port is closed before the object is disposed. The field is cleared only after
            ' both calls return, so if either call throws, the field keeps the sensor for the
            ' retry block further down.
            SteribarSensor.ClosePort()
            SteribarSensor.Dispose()
            SteribarSensor = Nothing
            GC.Collect()
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not server Is Nothing Then
                ' The timer is disabled first, so its tick cannot run against the server while the
                ' reference is being cleared.
                timRemotingServer.Enabled = False
                server = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' The rack-removal form is disposed here and not left for the garbage collector; the
            ' field is then cleared so nothing else in this class can reach a disposed form.
            If Not fRemoveRack Is Nothing Then
                fRemoveRack.Dispose()
                fRemoveRack = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        ' This block only finds a live sensor when the block above threw before clearing the
        ' field.
        Try
            If Not SteribarSensor Is Nothing Then
                SteribarSensor.ClosePort()
                SteribarSensor.Dispose()
                SteribarSensor = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCallback Is Nothing Then
                oCallback = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oUpgradeInfo Is Nothing Then
                Dim ver As System.Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version

                oUpgradeInfo.Major = ver.Major
                oUpgradeInfo.Minor = ver.Minor
                oUpgradeInfo.MajorRevision = ver.MajorRevision
                oUpgradeInfo.MinorRevision = ver.MinorRevision
                ' This save is not gated by blLoginOk, and any failure in this block is swallowed
                ' without a trace, so the running version is recorded on every shutdown where the
                ' object exists.
                SaveProperties(oUpgradeInfo)

                oUpgradeInfo = Nothing
                GC.Collect()
            End If
        Catch ex
        End Try

        Try
            If Not oSoloCallback Is Nothing Then
                oSoloCallback = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not o1DCallback Is Nothing Then
                o1DCallback = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oQCCheck Is Nothing Then
                ' The QC check settings are saved only after a successful login, but the reference
                ' is cleared in both cases.
                If blLoginOk Then SaveProperties(oQCCheck)
                oQCCheck = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oQCComplete Is Nothing Then
                oQCComplete = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not o1DConfig Is Nothing Then
                If blLoginOk Then SaveProperties(o1DConfig)
                o1DConfig = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oTCPSettings Is Nothing Then
                If blLoginOk Then SaveProperties(oTCPSettings)
                ' The TCP settings are saved before the connection is torn down. If the save
                ' throws, the catch skips DisconnectTCPIP and the clearing of the field.
                DisconnectTCPIP()
                oTCPSettings = Nothing
                GC.Collect()
            Else
                Trace.TraceError("nothing")
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' The TCP server is only dereferenced here; no close or stop call is made on it in
            ' this routine.
            If Not oTCPServer Is Nothing Then
                oTCPServer = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oSingleTube Is Nothing Then
                If blLoginOk Then SaveProperties(oSingleTube)
                oSingleTube = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCSV Is Nothing Then
                If blLoginOk Then SaveProperties(oCSV)
                oCSV = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oVMCSV Is Nothing Then
                If blLoginOk Then SaveProperties(oVMCSV)
                oVMCSV = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oXML Is Nothing Then
                If blLoginOk Then SaveProperties(oXML)
                oXML = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oUsers Is Nothing Then
                oUsers = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oXL Is Nothing Then
                If blLoginOk Then SaveProperties(oXL)
                oXL = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCOMPort Is Nothing Then
                If blLoginOk Then SaveProperties(oCOMPort)
                ' The COM port settings are saved while the port is still open, and the port is
                ' then closed before the field is cleared.
                oCOMPort.ClosePort()
                oCOMPort = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oODBC Is Nothing Then
                ' In this block and every camera configuration block after it, the reference is
                ' cleared whether or not the save ran.
                If blLoginOk Then
                    SaveProperties(oODBC)
                End If
                oODBC = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigAbgene96 Is Nothing Then
                If blLoginOk Then
                    ' The second argument is the key that each camera configuration is stored
                    ' under; each plate type and size pairs with its own key, such as "Abgene96"
                    ' here and "Nunc48" further down.
                    SaveProperties(oCamConfigAbgene96, "Abgene96")
                End If
                oCamConfigAbgene96 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigMatrix96 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigMatrix96, "Matrix96")
                End If
                oCamConfigMatrix96 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigMatrix96Glass Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigMatrix96Glass, "Matrix96Glass")
                End If
                oCamConfigMatrix96Glass = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigNunc96 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigNunc96, "Nunc96")
                End If
                oCamConfigNunc96 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigOther96 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigOther96, "Other96")
                End If
                oCamConfigOther96 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' The Remp configuration is handled only while radRemp is visible. When the button is
            ' hidden, oCamConfigRemp96 is neither saved nor cleared by this routine.
            If radRemp.Visible Then
                If Not oCamConfigRemp96 Is Nothing Then
                    If blLoginOk Then
                        SaveProperties(oCamConfigRemp96, "Remp96")
                    End If
                    oCamConfigRemp96 = Nothing
                    GC.Collect()
                End If
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigAbgene48 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigAbgene48, "Abgene48")
                End If
                oCamConfigAbgene48 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigMatrix48 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigMatrix48, "Matrix48")
                End If
                oCamConfigMatrix48 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigNunc48 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigNunc48, "Nunc48")
                End If
                oCamConfigNunc48 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigOther48 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigOther48, "Other48")
                End If
                oCamConfigOther48 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' This uses the same visibility gate as the 96-well Remp block, so a hidden radRemp
            ' leaves oCamConfigRemp48 untouched.
            If radRemp.Visible Then
                If Not oCamConfigRemp48 Is Nothing Then
                    If blLoginOk Then
                        SaveProperties(oCamConfigRemp48, "Remp48")
                    End If
                    oCamConfigRemp48 = Nothing
                    GC.Collect()
                End If
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            ' The 24-well configurations follow the same pattern as the 96 and 48 groups: save
            ' under a size-specific key when logged in, then clear the field.
            If Not oCamConfigAbgene24 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigAbgene24, "Abgene24")
                End If
                oCamConfigAbgene24 = Nothing
                GC.Collect()
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigMatrix24 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigMatrix24, "Matrix24")
                End If
                oCamConfigMatrix24 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try


        Try
            If Not oCamConfigNunc24 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigNunc24, "Nunc24")
                End If
                oCamConfigNunc24 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try

        Try
            If Not oCamConfigOther24 Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigOther24, "Other24")
                End If
                oCamConfigOther24 = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try


        Try
            ' The third Remp block is also gated on radRemp.Visible; all three Remp fields share
            ' this condition.
            If radRemp.Visible Then
                If Not oCamConfigRemp24 Is Nothing Then
                    If blLoginOk Then
                        SaveProperties(oCamConfigRemp24, "Remp24")
                    End If
                    oCamConfigRemp24 = Nothing
                    GC.Collect()
                End If
            End If
        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try


        Try
            ' The single-tube (Solo) camera configuration is handled last and is saved under the
            ' key "Solo".
            If Not oCamConfigSolo Is Nothing Then
                If blLoginOk Then
                    SaveProperties(oCamConfigSolo, "Solo")
                End If
                oCamConfigSolo = Nothing
                GC.Collect()
            End If

        Catch ex
            Trace.TraceError(System.Reflection.MethodInfo.GetCurrentMethod.Name & Now.ToString & " Error is: " & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once the folder has been listed, even when some individual deletes fail,
    ''' because those failures are only written to the console. It returns False only when opening
    ''' or listing sConfigFolder throws, for example when the folder does not exist.
    ''' </summary>
    Private Function DeleteROIConfigFiles() As Boolean
        Dim oFileInfo As IO.FileInfo
        Dim ex As Exception
        Try
            Dim di As New IO.DirectoryInfo(sConfigFolder)
            ' GetFiles with no arguments lists only the top level of the folder, so camera
            ' configuration files in subfolders are not deleted.
            Dim aryFi As IO.FileInfo() = di.GetFiles()


            For Each oFileInfo In aryFi
                Try
                    ' String.Contains is an ordinal, case-sensitive substring test.
                    ' "CameraConfigNunc96.xml" and "OldCameraConfig.bak" both match, while
                    ' "cameraconfig.xml" does not.
                    If oFileInfo.Name.Contains("CameraConfig") Then
                        oFileInfo.Delete()
                    End If
                Catch ex
                    ' A file that cannot be deleted, for example because it is read-only or in
                    ' use, is reported, and the loop moves on to the next file.
                    Console.WriteLine(ex.ToString)
                End Try

            Next
            Return True

        Catch ex
            Console.WriteLine(ex.ToString)
            Return False
        End Try

    End Function

End Class
