Partial Public Class DescriptionEditorDlg
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents btnOk As System.Windows.Forms.Button
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents rtb As Esri.Apf.Windows.Controls.RichTextBoxExtended
  Friend WithEvents btnCancel As System.Windows.Forms.Button

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DescriptionEditorDlg))
    Me.btnOk = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.rtb = New Esri.Apf.Windows.Controls.RichTextBoxExtended()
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
    'rtb
    '
    resources.ApplyResources(Me.rtb, "rtb")
    Me.rtb.Name = "rtb"
    Me.rtb.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 " & _
        "Microsoft Sans Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\viewkind4\uc1\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
    Me.rtb.ShowOpen = False
    Me.rtb.ShowSave = False
    Me.rtb.ShowStamp = True
    Me.ToolTip1.SetToolTip(Me.rtb, resources.GetString("rtb.ToolTip"))
    '
    'DescriptionEditorDlg
    '
    resources.ApplyResources(Me, "$this")
    Me.CancelButton = Me.btnCancel
    Me.Controls.Add(Me.rtb)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOk)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.Name = "DescriptionEditorDlg"
    Me.ShowIcon = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.ResumeLayout(False)

  End Sub

End Class
