' Any edit in the camera configuration property grid enables the Load button and Load menu item
' and sets the status to say a rack load is required.
Option Explicit On
Imports GemBox.Spreadsheet

Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    Private Sub pgCamConfig_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgCamConfig.PropertyValueChanged
        btnLoad.Enabled = True
        mnuSystemLoad.Enabled = True
        lblStatus.Text = "Load Rack Required"
    End Sub

End Class
