Imports Esri.Apf.Windows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreConditionEditorDlg
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreConditionEditorDlg))
        Me.chkCommands = New System.Windows.Forms.CheckBox
        Me.chkEditSession = New System.Windows.Forms.CheckBox
        Me.chkLayers = New System.Windows.Forms.CheckBox
        Me.chkSelection = New System.Windows.Forms.CheckBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkCommands
        '
        resources.ApplyResources(Me.chkCommands, "chkCommands")
        Me.chkCommands.Name = "chkCommands"
        Me.chkCommands.UseVisualStyleBackColor = True
        '
        'chkEditSession
        '
        resources.ApplyResources(Me.chkEditSession, "chkEditSession")
        Me.chkEditSession.Name = "chkEditSession"
        Me.chkEditSession.UseVisualStyleBackColor = True
        '
        'chkLayers
        '
        resources.ApplyResources(Me.chkLayers, "chkLayers")
        Me.chkLayers.Name = "chkLayers"
        Me.chkLayers.UseVisualStyleBackColor = True
        '
        'chkSelection
        '
        resources.ApplyResources(Me.chkSelection, "chkSelection")
        Me.chkSelection.Name = "chkSelection"
        Me.chkSelection.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'btnSelectAll
        '
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        resources.ApplyResources(Me.btnClearAll, "btnClearAll")
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'PreConditionEditorDlg
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.chkSelection)
        Me.Controls.Add(Me.chkLayers)
        Me.Controls.Add(Me.chkEditSession)
        Me.Controls.Add(Me.chkCommands)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "PreConditionEditorDlg"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkCommands As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditSession As System.Windows.Forms.CheckBox
    Friend WithEvents chkLayers As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelection As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
End Class
