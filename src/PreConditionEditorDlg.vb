' Dialog that lets the user tick or untick precondition checkboxes and closes with OK or Cancel.
' One handler serves all five buttons and tells them apart by comparing the sender reference. The
' cancelled flag is reset on each load, so a reused dialog starts out not cancelled.
Imports Esri.Apf.Windows

Public Class PreConditionEditorDlg

    Private mbCancelled As Boolean = False

    Private Sub PreConditionEditorDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbCancelled = False
    End Sub

    Private Sub btnForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnOk.Click, btnCancel.Click, btnSelectAll.Click, btnClearAll.Click, btnReset.Click
        ' The sender is cast to Button, so this handler must only be wired to Button click events.
        Dim btnClicked As Button = CType(sender, Button)
        If btnClicked Is btnOk Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            mbCancelled = False
            Me.Close()
        ElseIf btnClicked Is btnCancel Then
            mbCancelled = True
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf btnClicked Is btnSelectAll Then
            ' Only checkboxes placed directly on the form are reached, because Me.Controls does
            ' not include controls nested inside panels or group boxes.
            For Each ctrl As Object In Me.Controls
                If TypeOf ctrl Is CheckBox Then
                    CType(ctrl, CheckBox).Checked = True
                End If
            Next
        ElseIf btnClicked Is btnClearAll Then
            For Each ctrl As Object In Me.Controls
                If TypeOf ctrl Is CheckBox Then
                    CType(ctrl, CheckBox).Checked = False
                End If
            Next
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

    End Sub
End Class
