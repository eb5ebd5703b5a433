Partial Public Class EditTaskEditorCtl
  Inherits Esri.Apf.Windows.Controls.BaseControl

  'Required by the Control Designer 
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer
  Friend WithEvents tvwEditTask As System.Windows.Forms.TreeView

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditTaskEditorCtl))
    Me.tvwEditTask = New System.Windows.Forms.TreeView()
    Me.SuspendLayout()
    '
    'tvwEditTask
    '
    resources.ApplyResources(Me.tvwEditTask, "tvwEditTask")
    Me.tvwEditTask.HideSelection = False
    Me.tvwEditTask.Name = "tvwEditTask"
    '
    'EditTaskEditorCtl
    '
    Me.Controls.Add(Me.tvwEditTask)
    Me.Name = "EditTaskEditorCtl"
    Me.ResumeLayout(False)

  End Sub

End Class
