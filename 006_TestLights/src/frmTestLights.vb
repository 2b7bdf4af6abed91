Imports System.Reflection

Public Class frmTestLights

    Public Function LightsONTest() As Boolean
        Dim SteribarSensor As Assembly = Nothing, SteribarType As Type = Nothing
        Dim SensorInstance As Object = Nothing
        Dim Answer As DialogResult
        Try
            SteribarSensor = Assembly.LoadFrom(Application.StartupPath + "\DalmeNo.dll")
            SteribarType = SteribarSensor.GetType("DalmeNo.DalmeNo")
            SensorInstance = Activator.CreateInstance(SteribarType)

            ' These calls on Object are late-bound; a missing member throws at run time and is
            ' caught below.
            SensorInstance.OpenPort()
            SensorInstance.Lights(True)

            Answer = MessageBox.Show("Are the scanner lights ON?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Answer = Windows.Forms.DialogResult.Yes Then

                SensorInstance.Lights(False)

                Answer = MessageBox.Show("Are the scanner lights OFF?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If Answer = Windows.Forms.DialogResult.Yes Then Return True
                Return False
            End If

            Return False
        Catch ex As Exception
            ' The function then returns its default value, False.
            MessageBox.Show(ex.Message)
        Finally
            ' Runs after each Return or error, leaving the lights off and the port closed; skipped
            ' if the instance was never created. An error switching the lights off is passed
            ' over here, so that the port is still closed.
            If Not SensorInstance Is Nothing Then
                Try
                    SensorInstance.Lights(False)
                Catch ex As Exception
                End Try
                SensorInstance.ClosePort()
                SensorInstance = Nothing
            End If
        End Try
    End Function

End Class
