Imports System.IO
Imports Xunit

''' <summary>001, 003 and 005: the ActiveX wrappers hosted on a form as 007 hosts them.</summary>
Public Class ActiveXTests

    <Fact>
    Public Sub CameraControlIsHostedAndRaisesItsEvents()
        Dim events As New List(Of String)
        Dim sGraph As String = Path.GetTempFileName()
        File.WriteAllLines(sGraph, {"Scanner", "Crop"})
        Using f As New Form, mvSmart As New AxElvoNo.AxElvoNo
            CType(mvSmart, ComponentModel.ISupportInitialize).BeginInit()
            f.Controls.Add(mvSmart)
            CType(mvSmart, ComponentModel.ISupportInitialize).EndInit()
            AddHandler mvSmart.Started, Sub(s, e) events.Add("Started")
            AddHandler mvSmart.OnFilterCreatedVB, Sub(s, e) events.Add("Created " & e.label)
            AddHandler mvSmart.OnOutputPinConnectedVB, Sub(s, e) events.Add("Connected " & e.filterLabel)
            f.Show()
            Pump(100)
            Dim graph = DirectCast(mvSmart.GetOcx(), ElvoNo.IMVSCFilterGraph2)
            graph.LoadConfig(sGraph)
            graph.Start()
            Assert.Equal({"Created Scanner", "Created Crop", "Connected Scanner", "Started"}, events)
            Assert.Equal(ElvoNo.IMVSC_GRAPH_STATE.IMVSC_GRAPH_STATE_RUNNING, graph.State)
        End Using
        File.Delete(sGraph)
    End Sub

    <Fact>
    Public Sub VideoSourceCombosWithoutAControlStayEmpty()
        Using f As New Form, mvSize As New AxMVVideoSourceControl.AxCVideoSizeComboBox, mvSource As New AxMVVideoSourceControl.AxCVideoSourceComboBox
            f.Controls.AddRange({mvSize, mvSource})
            mvSize.Visible = False
            f.Show()
            Pump(100)
            Assert.Null(mvSize.GetOcx())
            Assert.Null(mvSource.GetOcx())
            mvSource.Enabled = False
            Assert.False(mvSource.Enabled)
            Assert.Throws(Of AxHosting.AxHost.InvalidActiveXStateException)(Sub() mvSize.Init("Scanner", Nothing, 0))
        End Using
    End Sub

End Class
