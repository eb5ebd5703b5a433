Partial Class TargetLayerEditorCtl
    Inherits Esri.Apf.Windows.Controls.BaseControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        mTargetLayer = Nothing
        m_iwfes = Nothing
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents tvwTargetLayer As System.Windows.Forms.TreeView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TargetLayerEditorCtl))
        Me.tvwTargetLayer = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'tvwTargetLayer
        '
        resources.ApplyResources(Me.tvwTargetLayer, "tvwTargetLayer")
        Me.tvwTargetLayer.HideSelection = False
        Me.tvwTargetLayer.Name = "tvwTargetLayer"
        '
        'TargetLayerEditorCtl
        '
        Me.Controls.Add(Me.tvwTargetLayer)
        Me.Name = "TargetLayerEditorCtl"
        Me.ResumeLayout(False)

    End Sub

End Class
