Option Explicit On
Option Strict On

Imports System.Windows.Forms


''' <summary>
''' This is a dialog box for editing a snap agent list.  It is called by the
''' workflow engine when the user clicks on "Edit Default Snapping".
''' </summary>
''' <remarks>This class is a bit funky.  It does not simply expose one property "Snapping" and
''' use it for deliverying snapping information both in and out.  Instead, when the dialog is
''' Activated, the input information is loaded from the given Snapping object into a deterministic pool
''' of UI objects, mSnapping.  If the user then clicks OK, the information is copied from the
''' mSnapping back to the caller.  The downside is that if the UI is modified, the object
''' model and the UI has to be
''' kept in sync.  The upside is it allows the workflow to discern between all-but-one
''' Unchanged (which was what it was previously set to) and all Unchanged (which is the
''' default value.)</remarks>
Partial Class SnapAgentCollectionEditorDlg
    Inherits System.Windows.Forms.Form

#Region "Class Members"
    ''' <summary>
    ''' This is the working copy bound to the grid and returned by Snapping. Edits never touch
    ''' mOrigSnapping.
    ''' </summary>
    Private mSnapping As SnapAgentInfoCollection
    Private mOrigSnapping As SnapAgentInfoCollection

    Private mbCancelled As Boolean
#End Region

#Region "Class Properties"

    Property Snapping() As SnapAgentInfoCollection
        Get
            Return mSnapping
        End Get
        Set(ByVal Value As SnapAgentInfoCollection)
            ' The original is kept unedited so Reset can clone it again. A Nothing value throws at
            ' Clone.
            mOrigSnapping = Value
            mSnapping = mOrigSnapping.Clone
        End Set
    End Property
#End Region

#Region "Event Handlers"

    Private Sub SnapAgentCollectionEditorDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Assigning SelectedObject below raises SelectedObjectsChanged, which turns Reset back on
        ' when mSnapping is set.
        btnReset.Enabled = False

        chkSetAll.Checked = False
        ' Setting Checked to False when it already is raises no CheckedChanged, so the handler is
        ' called directly to disable the combo and the Set button.
        chkSetAll_CheckedChanged(Nothing, Nothing)
        cmbValue.SelectedIndex = 0
        PropertyGrid1.SelectedObject = mSnapping
        mbCancelled = False

    End Sub

    Private Sub btnForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click, btnClearAll.Click, btnReset.Click, btnCancel.Click, btnSet.Click
        Dim btn As Button = CType(sender, Button)
        Dim pSnapInfoColl As SnapAgentInfoCollection = Nothing
        Dim pSnapInfo As SnapAgentInfo
        Dim pSnapInfo2 As SnapAgentInfo

        If btn Is btnClearAll Then
            pSnapInfoColl = CType(PropertyGrid1.SelectedObject, SnapAgentInfoCollection)
            If pSnapInfoColl IsNot Nothing Then
                For Each pSnapInfo In pSnapInfoColl
                    pSnapInfo.Snap = StepInfo.enumChangeState.Unchanged
                Next
            End If
            PropertyGrid1.SelectedObject = pSnapInfoColl
            PropertyGrid1.Refresh()
        ElseIf btn Is btnReset Then
            ' A fresh clone each time discards the grid edits and keeps mOrigSnapping unedited for
            ' later resets.
            mSnapping = Nothing
            mSnapping = mOrigSnapping.Clone()
            PropertyGrid1.SelectedObject = mSnapping
            PropertyGrid1.Refresh()
        ElseIf btn Is btnSet Then
            pSnapInfoColl = CType(PropertyGrid1.SelectedObject, SnapAgentInfoCollection)
            If pSnapInfoColl IsNot Nothing Then
                For Each pSnapInfo2 In pSnapInfoColl
                    ' The selected index is cast straight to enumChangeState, so the combo items
                    ' must stay in the enum's numeric order.
                    pSnapInfo2.Snap = CType(cmbValue.SelectedIndex, StepInfo.enumChangeState)
                Next
            End If
            PropertyGrid1.SelectedObject = pSnapInfoColl
            PropertyGrid1.Refresh()
        ElseIf btn Is btnOk Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            mbCancelled = False
            Me.Close()
        ElseIf btn Is btnCancel Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            ' Esc also lands here through CancelButton. Closing from the title bar skips this
            ' handler and leaves mbCancelled False.
            mbCancelled = True
            Me.Close()
        End If

    End Sub

    Private Sub PropertyGrid1_SelectedObjectsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.SelectedObjectsChanged
        btnReset.Enabled = Not (PropertyGrid1.SelectedObject Is Nothing)
    End Sub


    Private Sub PropertyGrid1_SelectedGridItemChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles PropertyGrid1.SelectedGridItemChanged
        btnReset.Enabled = Not (PropertyGrid1.SelectedObject Is Nothing)
    End Sub

    Private Sub chkSetAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetAll.CheckedChanged
        UpdateSetAllControls(Me.chkSetAll.Checked)
    End Sub

    Private Sub UpdateSetAllControls(ByVal bValue As Boolean)
        Me.cmbValue.Enabled = bValue
        Me.btnSet.Enabled = bValue
    End Sub

    Private Sub SnapAgentCollectionEditorDlg_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim pen As System.Drawing.Pen
        Dim nLeft As Integer
        Dim nTop As Integer

        pen = New System.Drawing.Pen(Color.Gray, 1.0F)
        ' The inset is at least 5 pixels, so a DockPadding.Left of 2 gives a line from 5 to Width
        ' - 5.
        If 5 > Me.DockPadding.Left Then
            nLeft = 5
        Else
            nLeft = Me.DockPadding.Left
        End If
        nTop = Panel7.Top + Panel7.Height
        e.Graphics.DrawLine(pen, nLeft, nTop, Me.ClientRectangle.Width - nLeft, nTop)
        pen.Dispose()
        pen = Nothing


        ' A white line one pixel below the gray one gives an etched separator under Panel7.
        pen = New System.Drawing.Pen(Color.White, 1.0F)
        e.Graphics.DrawLine(pen, nLeft, nTop + 1, Me.ClientRectangle.Width - nLeft, nTop + 1)
        pen.Dispose()
        pen = Nothing

    End Sub


#End Region

End Class
