<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SnapAgentCollectionEditorDlg
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SnapAgentCollectionEditorDlg))
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.cmbValue = New System.Windows.Forms.ComboBox()
        Me.chkSetAll = New System.Windows.Forms.CheckBox()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.ToolTip1.SetToolTip(Me.btnReset, resources.GetString("btnReset.ToolTip"))
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.ToolTip1.SetToolTip(Me.btnOk, resources.GetString("btnOk.ToolTip"))
        '
        'PropertyGrid1
        '
        resources.ApplyResources(Me.PropertyGrid1, "PropertyGrid1")
        Me.PropertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.ToolTip1.SetToolTip(Me.PropertyGrid1, resources.GetString("PropertyGrid1.ToolTip"))
        '
        'Panel7
        '
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Controls.Add(Me.btnSet)
        Me.Panel7.Controls.Add(Me.cmbValue)
        Me.Panel7.Controls.Add(Me.chkSetAll)
        Me.Panel7.Name = "Panel7"
        '
        'btnSet
        '
        resources.ApplyResources(Me.btnSet, "btnSet")
        Me.btnSet.Name = "btnSet"
        Me.ToolTip1.SetToolTip(Me.btnSet, resources.GetString("btnSet.ToolTip"))
        '
        'cmbValue
        '
        resources.ApplyResources(Me.cmbValue, "cmbValue")
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Items.AddRange(New Object() {resources.GetString("cmbValue.Items"), resources.GetString("cmbValue.Items1"), resources.GetString("cmbValue.Items2")})
        Me.cmbValue.Name = "cmbValue"
        Me.ToolTip1.SetToolTip(Me.cmbValue, resources.GetString("cmbValue.ToolTip"))
        '
        'chkSetAll
        '
        resources.ApplyResources(Me.chkSetAll, "chkSetAll")
        Me.chkSetAll.Name = "chkSetAll"
        Me.ToolTip1.SetToolTip(Me.chkSetAll, resources.GetString("chkSetAll.ToolTip"))
        Me.chkSetAll.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        resources.ApplyResources(Me.btnClearAll, "btnClearAll")
        Me.btnClearAll.Name = "btnClearAll"
        Me.ToolTip1.SetToolTip(Me.btnClearAll, resources.GetString("btnClearAll.ToolTip"))
        '
        'SnapAgentCollectionEditorDlg
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "SnapAgentCollectionEditorDlg"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox
    Friend WithEvents chkSetAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
