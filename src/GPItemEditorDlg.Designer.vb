<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GPItemEditorDlg
    Inherits Esri.Apf.Windows.BaseForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not mdictGPItems Is Nothing Then
            mdictGPItems.Clear()
            mdictGPItems = Nothing
        End If
        mpRegHelper = Nothing
        If Not marrSelectedGPItems Is Nothing Then
            marrSelectedGPItems.Clear()
            marrSelectedGPItems = Nothing
        End If

        If Not marrOrigSelectedGPItems Is Nothing Then
            marrOrigSelectedGPItems.Clear()
            marrOrigSelectedGPItems = Nothing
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GPItemEditorDlg))
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDescription = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.lvwGPItems = New System.Windows.Forms.ListView
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.edtItemShow = New System.Windows.Forms.TextBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tvwTools = New System.Windows.Forms.TreeView
        Me.lstToolboxes = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1.SuspendLayout()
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
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.ImageList = Me.ImageList1
        Me.btnDelete.Name = "btnDelete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, resources.GetString("btnDelete.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "UpArrowLongTail16.png")
        Me.ImageList1.Images.SetKeyName(1, "DownArrowLongTail16.png")
        Me.ImageList1.Images.SetKeyName(2, "DeleteBlack16.png")
        Me.ImageList1.Images.SetKeyName(3, "GeoprocessingToolbox16.png")
        Me.ImageList1.Images.SetKeyName(4, "GeoprocessingToolset16.png")
        Me.ImageList1.Images.SetKeyName(5, "GeoprocessingTool16.png")
        Me.ImageList1.Images.SetKeyName(6, "GeoprocessingModel16.png")
        Me.ImageList1.Images.SetKeyName(7, "GeoprocessingScript16.png")
        '
        'btnDescription
        '
        resources.ApplyResources(Me.btnDescription, "btnDescription")
        Me.btnDescription.Name = "btnDescription"
        Me.ToolTip1.SetToolTip(Me.btnDescription, resources.GetString("btnDescription.ToolTip"))
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.ImageList = Me.ImageList1
        Me.btnDown.Name = "btnDown"
        Me.ToolTip1.SetToolTip(Me.btnDown, resources.GetString("btnDown.ToolTip"))
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.ImageList = Me.ImageList1
        Me.btnUp.Name = "btnUp"
        Me.ToolTip1.SetToolTip(Me.btnUp, resources.GetString("btnUp.ToolTip"))
        '
        'lvwGPItems
        '
        resources.ApplyResources(Me.lvwGPItems, "lvwGPItems")
        Me.lvwGPItems.Name = "lvwGPItems"
        Me.ToolTip1.SetToolTip(Me.lvwGPItems, resources.GetString("lvwGPItems.ToolTip"))
        Me.lvwGPItems.UseCompatibleStateImageBehavior = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'edtItemShow
        '
        resources.ApplyResources(Me.edtItemShow, "edtItemShow")
        Me.edtItemShow.Name = "edtItemShow"
        Me.ToolTip1.SetToolTip(Me.edtItemShow, resources.GetString("edtItemShow.ToolTip"))
        '
        'lblShow
        '
        resources.ApplyResources(Me.lblShow, "lblShow")
        Me.lblShow.Name = "lblShow"
        '
        'tvwTools
        '
        resources.ApplyResources(Me.tvwTools, "tvwTools")
        Me.tvwTools.ImageList = Me.ImageList1
        Me.tvwTools.Name = "tvwTools"
        Me.ToolTip1.SetToolTip(Me.tvwTools, resources.GetString("tvwTools.ToolTip"))
        '
        'lstToolboxes
        '
        resources.ApplyResources(Me.lstToolboxes, "lstToolboxes")
        Me.lstToolboxes.Name = "lstToolboxes"
        Me.ToolTip1.SetToolTip(Me.lstToolboxes, resources.GetString("lstToolboxes.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.tvwTools)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.lstToolboxes)
        Me.Panel1.Name = "Panel1"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'GPItemEditorDlg
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.edtItemShow)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnDescription)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.lvwGPItems)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "GPItemEditorDlg"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnDescription As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvwGPItems As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents edtItemShow As System.Windows.Forms.TextBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents tvwTools As System.Windows.Forms.TreeView
    Friend WithEvents lstToolboxes As System.Windows.Forms.ListBox

End Class
