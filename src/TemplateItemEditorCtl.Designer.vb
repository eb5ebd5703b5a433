<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class TemplateItemEditorCtl
    Inherits Esri.Apf.Windows.Controls.BaseControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            'standard font objects
            If boldFont IsNot Nothing Then boldFont.Dispose()
            boldFont = Nothing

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateItemEditorCtl))
        Me.tvwLayers = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'tvwLayers
        '
        resources.ApplyResources(Me.tvwLayers, "tvwLayers")
        Me.tvwLayers.FullRowSelect = True
        Me.tvwLayers.HideSelection = False
        Me.tvwLayers.Name = "tvwLayers"
        Me.tvwLayers.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("tvwLayers.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tvwLayers.Nodes1"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tvwLayers.Nodes2"), System.Windows.Forms.TreeNode)})
        Me.tvwLayers.ShowRootLines = False
        '
        'TemplateItemEditorCtl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvwLayers)
        Me.Name = "TemplateItemEditorCtl"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvwLayers As System.Windows.Forms.TreeView

End Class
