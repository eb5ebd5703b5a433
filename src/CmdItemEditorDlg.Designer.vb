Partial Class CmdItemEditorDlg
    Inherits Esri.Apf.Windows.BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components Is Nothing)) Then
                components.Dispose()
            End If
        End If
        If (Not mdictCommandItems Is Nothing) Then
            mdictCommandItems.Clear()
            mdictCommandItems = Nothing
        End If
        mpRegHelper = Nothing

        If marrOrigSelectedCommands IsNot Nothing Then
            marrOrigSelectedCommands.Clear()
            marrOrigSelectedCommands = Nothing
        End If
        If marrSelectedCommands IsNot Nothing Then
            marrSelectedCommands.Clear()
            marrSelectedCommands = Nothing
        End If

        MyBase.Dispose(disposing)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lvwCommands As System.Windows.Forms.ListView
    Friend WithEvents btnDescription As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnParam As System.Windows.Forms.Button
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents edtCommandShow As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lstCommands As System.Windows.Forms.ListBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lstCategories As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CmdItemEditorDlg))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lvwCommands = New System.Windows.Forms.ListView
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnUp = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnDescription = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnParam = New System.Windows.Forms.Button
        Me.lblShow = New System.Windows.Forms.Label
        Me.edtCommandShow = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstCommands = New System.Windows.Forms.ListBox
        Me.lstCategories = New System.Windows.Forms.ListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        'lvwCommands
        '
        resources.ApplyResources(Me.lvwCommands, "lvwCommands")
        Me.lvwCommands.Name = "lvwCommands"
        Me.ToolTip1.SetToolTip(Me.lvwCommands, resources.GetString("lvwCommands.ToolTip"))
        Me.lvwCommands.UseCompatibleStateImageBehavior = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.ImageList = Me.ImageList1
        Me.btnUp.Name = "btnUp"
        Me.ToolTip1.SetToolTip(Me.btnUp, resources.GetString("btnUp.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "UpArrowLongTail16.png")
        Me.ImageList1.Images.SetKeyName(1, "DownArrowLongTail16.png")
        Me.ImageList1.Images.SetKeyName(2, "DeleteBlack16.png")
        Me.ImageList1.Images.SetKeyName(3, "CommandParameter16.png")
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.ImageList = Me.ImageList1
        Me.btnDown.Name = "btnDown"
        Me.ToolTip1.SetToolTip(Me.btnDown, resources.GetString("btnDown.ToolTip"))
        '
        'btnDescription
        '
        resources.ApplyResources(Me.btnDescription, "btnDescription")
        Me.btnDescription.Name = "btnDescription"
        Me.ToolTip1.SetToolTip(Me.btnDescription, resources.GetString("btnDescription.ToolTip"))
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.ImageList = Me.ImageList1
        Me.btnDelete.Name = "btnDelete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, resources.GetString("btnDelete.ToolTip"))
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
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.ToolTip1.SetToolTip(Me.btnReset, resources.GetString("btnReset.ToolTip"))
        '
        'btnParam
        '
        resources.ApplyResources(Me.btnParam, "btnParam")
        Me.btnParam.ImageList = Me.ImageList1
        Me.btnParam.Name = "btnParam"
        Me.ToolTip1.SetToolTip(Me.btnParam, resources.GetString("btnParam.ToolTip"))
        '
        'lblShow
        '
        resources.ApplyResources(Me.lblShow, "lblShow")
        Me.lblShow.Name = "lblShow"
        '
        'edtCommandShow
        '
        resources.ApplyResources(Me.edtCommandShow, "edtCommandShow")
        Me.edtCommandShow.Name = "edtCommandShow"
        Me.ToolTip1.SetToolTip(Me.edtCommandShow, resources.GetString("edtCommandShow.ToolTip"))
        '
        'lstCommands
        '
        resources.ApplyResources(Me.lstCommands, "lstCommands")
        Me.lstCommands.Name = "lstCommands"
        Me.ToolTip1.SetToolTip(Me.lstCommands, resources.GetString("lstCommands.ToolTip"))
        '
        'lstCategories
        '
        resources.ApplyResources(Me.lstCategories, "lstCategories")
        Me.lstCategories.Name = "lstCategories"
        Me.ToolTip1.SetToolTip(Me.lstCategories, resources.GetString("lstCategories.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lstCommands)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.lstCategories)
        Me.Panel1.Name = "Panel1"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'CmdItemEditorDlg
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.edtCommandShow)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.btnParam)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnDescription)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.lvwCommands)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "CmdItemEditorDlg"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
