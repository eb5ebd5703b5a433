Partial Public Class LayerItemEditorDlg
    Inherits Esri.Apf.Windows.BaseForm

    'Overrides dispose so it can clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (mdictSelLayerInfo Is Nothing) Then
            mdictSelLayerInfo.Clear()
            mdictSelLayerInfo = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayerItemEditorDlg))
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.gridLayers = New System.Windows.Forms.PropertyGrid
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lvwLayers = New System.Windows.Forms.ListView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbDataFrame = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.cmbLayers = New System.Windows.Forms.ComboBox
        Me.btnSet = New System.Windows.Forms.Button
        Me.cmbValue = New System.Windows.Forms.ComboBox
        Me.cmbSetting = New System.Windows.Forms.ComboBox
        Me.chkSetAll = New System.Windows.Forms.CheckBox
        Me.btnResetLayer = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClearAll = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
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
        Me.btnOk.Name = "btnOk"
        Me.ToolTip1.SetToolTip(Me.btnOk, resources.GetString("btnOk.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Name = "Panel1"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.gridLayers)
        Me.Panel3.Controls.Add(Me.Splitter1)
        Me.Panel3.Controls.Add(Me.lvwLayers)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'gridLayers
        '
        resources.ApplyResources(Me.gridLayers, "gridLayers")
        Me.gridLayers.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.gridLayers.Name = "gridLayers"
        Me.gridLayers.ToolbarVisible = False
        Me.ToolTip1.SetToolTip(Me.gridLayers, resources.GetString("gridLayers.ToolTip"))
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'lvwLayers
        '
        Me.lvwLayers.CheckBoxes = True
        resources.ApplyResources(Me.lvwLayers, "lvwLayers")
        Me.lvwLayers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwLayers.Name = "lvwLayers"
        Me.ToolTip1.SetToolTip(Me.lvwLayers, resources.GetString("lvwLayers.ToolTip"))
        Me.lvwLayers.UseCompatibleStateImageBehavior = False
        Me.lvwLayers.View = System.Windows.Forms.View.Details
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.cmbDataFrame)
        Me.Panel2.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cmbDataFrame
        '
        Me.cmbDataFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDataFrame, "cmbDataFrame")
        Me.cmbDataFrame.Name = "cmbDataFrame"
        Me.ToolTip1.SetToolTip(Me.cmbDataFrame, resources.GetString("cmbDataFrame.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.cmbLayers)
        Me.Panel7.Controls.Add(Me.btnSet)
        Me.Panel7.Controls.Add(Me.cmbValue)
        Me.Panel7.Controls.Add(Me.cmbSetting)
        Me.Panel7.Controls.Add(Me.chkSetAll)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'cmbLayers
        '
        Me.cmbLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayers.FormattingEnabled = True
        Me.cmbLayers.Items.AddRange(New Object() {resources.GetString("cmbLayers.Items"), resources.GetString("cmbLayers.Items1")})
        resources.ApplyResources(Me.cmbLayers, "cmbLayers")
        Me.cmbLayers.Name = "cmbLayers"
        Me.ToolTip1.SetToolTip(Me.cmbLayers, resources.GetString("cmbLayers.ToolTip"))
        '
        'btnSet
        '
        resources.ApplyResources(Me.btnSet, "btnSet")
        Me.btnSet.Name = "btnSet"
        Me.ToolTip1.SetToolTip(Me.btnSet, resources.GetString("btnSet.ToolTip"))
        '
        'cmbValue
        '
        Me.cmbValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValue.FormattingEnabled = True
        Me.cmbValue.Items.AddRange(New Object() {resources.GetString("cmbValue.Items"), resources.GetString("cmbValue.Items1"), resources.GetString("cmbValue.Items2")})
        resources.ApplyResources(Me.cmbValue, "cmbValue")
        Me.cmbValue.Name = "cmbValue"
        Me.ToolTip1.SetToolTip(Me.cmbValue, resources.GetString("cmbValue.ToolTip"))
        '
        'cmbSetting
        '
        Me.cmbSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetting.FormattingEnabled = True
        Me.cmbSetting.Items.AddRange(New Object() {resources.GetString("cmbSetting.Items"), resources.GetString("cmbSetting.Items1"), resources.GetString("cmbSetting.Items2"), resources.GetString("cmbSetting.Items3")})
        resources.ApplyResources(Me.cmbSetting, "cmbSetting")
        Me.cmbSetting.Name = "cmbSetting"
        Me.ToolTip1.SetToolTip(Me.cmbSetting, resources.GetString("cmbSetting.ToolTip"))
        '
        'chkSetAll
        '
        resources.ApplyResources(Me.chkSetAll, "chkSetAll")
        Me.chkSetAll.Name = "chkSetAll"
        Me.ToolTip1.SetToolTip(Me.chkSetAll, resources.GetString("chkSetAll.ToolTip"))
        Me.chkSetAll.UseVisualStyleBackColor = True
        '
        'btnResetLayer
        '
        resources.ApplyResources(Me.btnResetLayer, "btnResetLayer")
        Me.btnResetLayer.Name = "btnResetLayer"
        Me.ToolTip1.SetToolTip(Me.btnResetLayer, resources.GetString("btnResetLayer.ToolTip"))
        '
        'btnClearAll
        '
        resources.ApplyResources(Me.btnClearAll, "btnClearAll")
        Me.btnClearAll.Name = "btnClearAll"
        Me.ToolTip1.SetToolTip(Me.btnClearAll, resources.GetString("btnClearAll.ToolTip"))
        '
        'LayerItemEditorDlg
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnResetLayer)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnReset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "LayerItemEditorDlg"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents cmbValue As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSetting As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbLayers As System.Windows.Forms.ComboBox
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents lvwLayers As System.Windows.Forms.ListView
    Friend WithEvents gridLayers As System.Windows.Forms.PropertyGrid
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDataFrame As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnResetLayer As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents chkSetAll As System.Windows.Forms.CheckBox

End Class
