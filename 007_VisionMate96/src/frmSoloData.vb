''' <summary>
''' Dialog that shows one captioned text box per column name and writes what the user typed back
''' into that same column array. Assigning Columns builds the fields once, then puts the current
''' time in the Last_Modified box and disables it. On OK, each box's text replaces the array entry
''' equal to the box's Tag, and Tube_Column and Tube_Row entries become empty strings. The caller
''' reads Columns again after OK.
''' </summary>
Public Class frmSoloData
    Inherits System.Windows.Forms.Form
    Dim gLast As New GroupBox
    Dim tLast As New TextBox
    Dim sCols() As String
    Dim blColsShown As Boolean = False

    Dim txtDate As TextBox
    Dim txtRackName As TextBox

    Public Property Columns() As String()
        Get
            Return sCols
        End Get
        Set(ByVal Value As String())
            sCols = Value
            ' Fields are built only on the first assignment, so a later assignment changes the
            ' array but keeps the boxes already on the form.
            If blColsShown = False Then ShowFields()

            txtDate.Text = Now.ToString
            txtDate.Enabled = False
        End Set
    End Property

    Private Sub ShowFields()
        Try

            blColsShown = True
            gLast.Size = New Size(231, 50)
            gLast.Left = 12
            ' The starting top is negative so the first group lands at -12 + 50 + 6 = 44, and each
            ' later group sits 56 pixels below the one before it.
            gLast.Top = -12
            tLast.Size = New Size(219, 20)
            tLast.Left = 6
            tLast.Top = 19

            For Each sField As String In sCols
                If sField = "Tube_Column" OrElse sField = "Tube_Row" Then Continue For

                Dim gThis As New GroupBox
                With gThis
                    .Size = gLast.Size
                    .Left = gLast.Left
                    .Top = gLast.Top + gLast.Height + 6
                    .Text = sField
                End With
                Me.Controls.Add(gThis)
                ' The form grows with each group, for example 44 + 50 + 51 = 145 after the first,
                ' leaving room below the last group.
                Me.Height = gThis.Top + gThis.Height + 51
                gLast = gThis

                Dim tBox As New TextBox
                With tBox
                    .Size = tLast.Size
                    ' Every text box sits at the same spot inside its own group, taken from the
                    ' template box at (6, 19).
                    .Location = tLast.Location
                    ' The Tag holds the column name, and OK uses it to find which array entry this
                    ' box fills.
                    .Tag = sField
                    If sField = "Last_Modified" Then
                        txtDate = tBox
                    ElseIf sField = "Rack_Name" Then
                        txtRackName = tBox
                    End If
                End With
                gThis.Controls.Add(tBox)
            Next

        Catch ex As Exception

        End Try
    End Sub
    Private Sub frmSoloData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
        
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            For Each ctl As Control In Me.Controls
                If TypeOf ctl Is GroupBox Then
                    For Each cTxt As Control In ctl.Controls
                        If TypeOf cTxt Is TextBox Then
                            ' Matching runs by position in sCols, so the array keeps its order and
                            ' length.
                            For Index = 0 To sCols.Length - 1
                                If sCols(Index) = "Tube_Column" Then
                                    sCols(Index) = String.Empty
                                    Continue For
                                ElseIf sCols(Index) = "Tube_Row" Then
                                    sCols(Index) = String.Empty
                                    Continue For
                                ElseIf sCols(Index) = cTxt.Tag Then
                                    sCols(Index) = cTxt.Text
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmSoloData_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Focus goes to the rack name box, and its text is selected so typing replaces it.
            txtRackName.Focus()
            txtRackName.SelectAll()
        Catch ex As Exception

        End Try
    End Sub

End Class
