<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CmdItemParams
    Inherits Esri.Apf.Windows.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CmdItemParams))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtParamsOther = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.cmbDropDown = New System.Windows.Forms.ComboBox()
        Me.txtParamsAdditional = New System.Windows.Forms.TextBox()
        Me.chkAppParams = New System.Windows.Forms.CheckBox()
        Me.lstParams = New System.Windows.Forms.ListBox()
        Me.txtParamsBrowse = New System.Windows.Forms.TextBox()
        Me.tabParams = New System.Windows.Forms.TabControl()
        Me.tabDropDown = New System.Windows.Forms.TabPage()
        Me.grpParamDropDown = New System.Windows.Forms.GroupBox()
        Me.lblDropDown = New System.Windows.Forms.Label()
        Me.tabList = New System.Windows.Forms.TabPage()
        Me.grpParamList = New System.Windows.Forms.GroupBox()
        Me.lblList = New System.Windows.Forms.Label()
        Me.tabBrowse = New System.Windows.Forms.TabPage()
        Me.grpParamBrowse = New System.Windows.Forms.GroupBox()
        Me.lblBrowse = New System.Windows.Forms.Label()
        Me.tabOther = New System.Windows.Forms.TabPage()
        Me.grpParamOther = New System.Windows.Forms.GroupBox()
        Me.lblOther = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tabParams.SuspendLayout()
        Me.tabDropDown.SuspendLayout()
        Me.grpParamDropDown.SuspendLayout()
        Me.tabList.SuspendLayout()
        Me.grpParamList.SuspendLayout()
        Me.tabBrowse.SuspendLayout()
        Me.grpParamBrowse.SuspendLayout()
        Me.tabOther.SuspendLayout()
        Me.grpParamOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.ToolTip1.SetToolTip(Me.btnOk, resources.GetString("btnOk.ToolTip"))
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        '
        'txtParamsOther
        '
        resources.ApplyResources(Me.txtParamsOther, "txtParamsOther")
        Me.txtParamsOther.Name = "txtParamsOther"
        Me.ToolTip1.SetToolTip(Me.txtParamsOther, resources.GetString("txtParamsOther.ToolTip"))
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.ToolTip1.SetToolTip(Me.btnBrowse, resources.GetString("btnBrowse.ToolTip"))
        '
        'cmbDropDown
        '
        resources.ApplyResources(Me.cmbDropDown, "cmbDropDown")
        Me.cmbDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDropDown.FormattingEnabled = True
        Me.cmbDropDown.Name = "cmbDropDown"
        Me.cmbDropDown.Sorted = True
        Me.ToolTip1.SetToolTip(Me.cmbDropDown, resources.GetString("cmbDropDown.ToolTip"))
        '
        'txtParamsAdditional
        '
        resources.ApplyResources(Me.txtParamsAdditional, "txtParamsAdditional")
        Me.txtParamsAdditional.Name = "txtParamsAdditional"
        Me.ToolTip1.SetToolTip(Me.txtParamsAdditional, resources.GetString("txtParamsAdditional.ToolTip"))
        '
        'chkAppParams
        '
        resources.ApplyResources(Me.chkAppParams, "chkAppParams")
        Me.chkAppParams.Name = "chkAppParams"
        Me.ToolTip1.SetToolTip(Me.chkAppParams, resources.GetString("chkAppParams.ToolTip"))
        Me.chkAppParams.UseVisualStyleBackColor = True
        '
        'lstParams
        '
        resources.ApplyResources(Me.lstParams, "lstParams")
        Me.lstParams.FormattingEnabled = True
        Me.lstParams.Name = "lstParams"
        Me.lstParams.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstParams.Sorted = True
        Me.ToolTip1.SetToolTip(Me.lstParams, resources.GetString("lstParams.ToolTip"))
        '
        'txtParamsBrowse
        '
        resources.ApplyResources(Me.txtParamsBrowse, "txtParamsBrowse")
        Me.txtParamsBrowse.Name = "txtParamsBrowse"
        '
        'tabParams
        '
        resources.ApplyResources(Me.tabParams, "tabParams")
        Me.tabParams.Controls.Add(Me.tabDropDown)
        Me.tabParams.Controls.Add(Me.tabList)
        Me.tabParams.Controls.Add(Me.tabBrowse)
        Me.tabParams.Controls.Add(Me.tabOther)
        Me.tabParams.Name = "tabParams"
        Me.tabParams.SelectedIndex = 0
        '
        'tabDropDown
        '
        Me.tabDropDown.Controls.Add(Me.grpParamDropDown)
        resources.ApplyResources(Me.tabDropDown, "tabDropDown")
        Me.tabDropDown.Name = "tabDropDown"
        Me.tabDropDown.UseVisualStyleBackColor = True
        '
        'grpParamDropDown
        '
        resources.ApplyResources(Me.grpParamDropDown, "grpParamDropDown")
        Me.grpParamDropDown.Controls.Add(Me.cmbDropDown)
        Me.grpParamDropDown.Controls.Add(Me.lblDropDown)
        Me.grpParamDropDown.Name = "grpParamDropDown"
        Me.grpParamDropDown.TabStop = False
        '
        'lblDropDown
        '
        resources.ApplyResources(Me.lblDropDown, "lblDropDown")
        Me.lblDropDown.Name = "lblDropDown"
        '
        'tabList
        '
        Me.tabList.Controls.Add(Me.grpParamList)
        resources.ApplyResources(Me.tabList, "tabList")
        Me.tabList.Name = "tabList"
        Me.tabList.UseVisualStyleBackColor = True
        '
        'grpParamList
        '
        resources.ApplyResources(Me.grpParamList, "grpParamList")
        Me.grpParamList.Controls.Add(Me.lstParams)
        Me.grpParamList.Controls.Add(Me.lblList)
        Me.grpParamList.Name = "grpParamList"
        Me.grpParamList.TabStop = False
        '
        'lblList
        '
        resources.ApplyResources(Me.lblList, "lblList")
        Me.lblList.Name = "lblList"
        '
        'tabBrowse
        '
        Me.tabBrowse.Controls.Add(Me.grpParamBrowse)
        resources.ApplyResources(Me.tabBrowse, "tabBrowse")
        Me.tabBrowse.Name = "tabBrowse"
        Me.tabBrowse.UseVisualStyleBackColor = True
        '
        'grpParamBrowse
        '
        resources.ApplyResources(Me.grpParamBrowse, "grpParamBrowse")
        Me.grpParamBrowse.Controls.Add(Me.chkAppParams)
        Me.grpParamBrowse.Controls.Add(Me.txtParamsAdditional)
        Me.grpParamBrowse.Controls.Add(Me.btnBrowse)
        Me.grpParamBrowse.Controls.Add(Me.lblBrowse)
        Me.grpParamBrowse.Controls.Add(Me.txtParamsBrowse)
        Me.grpParamBrowse.Name = "grpParamBrowse"
        Me.grpParamBrowse.TabStop = False
        '
        'lblBrowse
        '
        resources.ApplyResources(Me.lblBrowse, "lblBrowse")
        Me.lblBrowse.Name = "lblBrowse"
        '
        'tabOther
        '
        Me.tabOther.Controls.Add(Me.grpParamOther)
        resources.ApplyResources(Me.tabOther, "tabOther")
        Me.tabOther.Name = "tabOther"
        Me.tabOther.UseVisualStyleBackColor = True
        '
        'grpParamOther
        '
        resources.ApplyResources(Me.grpParamOther, "grpParamOther")
        Me.grpParamOther.Controls.Add(Me.txtParamsOther)
        Me.grpParamOther.Controls.Add(Me.lblOther)
        Me.grpParamOther.Name = "grpParamOther"
        Me.grpParamOther.TabStop = False
        '
        'lblOther
        '
        resources.ApplyResources(Me.lblOther, "lblOther")
        Me.lblOther.Name = "lblOther"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'CmdItemParams
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.tabParams)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CmdItemParams"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.tabParams.ResumeLayout(False)
        Me.tabDropDown.ResumeLayout(False)
        Me.grpParamDropDown.ResumeLayout(False)
        Me.tabList.ResumeLayout(False)
        Me.grpParamList.ResumeLayout(False)
        Me.tabBrowse.ResumeLayout(False)
        Me.grpParamBrowse.ResumeLayout(False)
        Me.grpParamBrowse.PerformLayout()
        Me.tabOther.ResumeLayout(False)
        Me.grpParamOther.ResumeLayout(False)
        Me.grpParamOther.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tabParams As System.Windows.Forms.TabControl
    Friend WithEvents tabDropDown As System.Windows.Forms.TabPage
    Friend WithEvents tabBrowse As System.Windows.Forms.TabPage
    Friend WithEvents tabOther As System.Windows.Forms.TabPage
    Friend WithEvents grpParamOther As System.Windows.Forms.GroupBox
    Friend WithEvents txtParamsOther As System.Windows.Forms.TextBox
    Friend WithEvents grpParamBrowse As System.Windows.Forms.GroupBox
    Friend WithEvents txtParamsBrowse As System.Windows.Forms.TextBox
    Friend WithEvents lblBrowse As System.Windows.Forms.Label
    Friend WithEvents lblOther As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents grpParamDropDown As System.Windows.Forms.GroupBox
    Friend WithEvents lblDropDown As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tabList As System.Windows.Forms.TabPage
    Friend WithEvents grpParamList As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtParamsAdditional As System.Windows.Forms.TextBox
    Friend WithEvents chkAppParams As System.Windows.Forms.CheckBox
    Friend WithEvents lblList As System.Windows.Forms.Label
    Friend WithEvents lstParams As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbDropDown As System.Windows.Forms.ComboBox
End Class
