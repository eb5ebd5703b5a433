''' <summary>
'''   This class is needed to display a RichTextBox for editing  
'''   during runtime.  This Editor is used by the PropertyGrid (Properties Window).
'''   The user adds this editor to the properties window by setting the Editor attribute 
'''   appropriately.
''' </summary>
''' 
Partial Public Class DescriptionEditorDlg
  Private msDescription As String = ""

  Public Sub New()
    InitializeComponent()
  End Sub

  ' This propery allows to set and retrieve the current description.
  Public Property Description() As String
    Get
      Return msDescription
    End Get
    Set(ByVal value As String)
      msDescription = value
      ' Before the handles exist the value is only stored; the Load handler applies it.
      If Me.IsHandleCreated AndAlso rtb.IsHandleCreated Then
        rtb.Rtf = msDescription
      End If
    End Set
  End Property

  Private Sub DescriptionEditorDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    rtb.Rtf = msDescription
    ' The designer turns the stamp button on; it is switched off at load.
    rtb.ShowStamp = False
    rtb.ShowOpen = False
    rtb.ShowSave = False
  End Sub


  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    DialogResult = DialogResult.OK
    ' Description takes the edited RTF only on OK. Cancel leaves the value that was passed in.
    msDescription = rtb.Rtf
    Me.Close()
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub
End Class
