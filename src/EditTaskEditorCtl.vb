' Provides a drop-down tree for picking an edit task name inside a property-grid editor service.
' InitEditTaskSelections builds category nodes with task child nodes and preselects the incoming
' name. A mouse-up or Enter on a task node stores that node's text, and Escape restores the
' original name. Each of these closes the drop-down through the service passed to the second
' constructor, after which SelectedEditTask returns the stored choice.
Imports System.Windows.Forms.Design

Partial Public Class EditTaskEditorCtl

  ''' <summary>
  ''' Only the key and mouse handlers set this, so it stays Nothing if the drop-down closes without
  ''' a chosen task or an Escape.
  ''' </summary>
  Private msEditTaskName As String
  Private msOrigTaskName As String
  Private m_iwfes As IWindowsFormsEditorService

  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

  Public Sub New(ByVal iwfes As IWindowsFormsEditorService)
    MyBase.New()

    ' This call is required by the Designer.
    InitializeComponent()

    m_iwfes = iwfes
  End Sub

  Public Sub InitEditTaskSelections(ByVal etList As IList, ByVal sEditTaskName As String)
    Dim pEtConfig As EditTaskCategoryConfig
    Dim enm As System.Collections.IEnumerator = etList.GetEnumerator
    Dim enmEditTask As System.Collections.IEnumerator = Nothing
    Dim tnEditTask As TreeNode = Nothing
    Dim tnCategory As TreeNode = Nothing
    Dim tnSelected As TreeNode = Nothing

    ' Kept so that Escape can return the name the editor started with.
    msOrigTaskName = sEditTaskName
    tvwEditTask.SuspendLayout()

    While enm.MoveNext()
      pEtConfig = CType(enm.Current, EditTaskCategoryConfig)
      tnCategory = tvwEditTask.Nodes.Add(pEtConfig.Category)
      enmEditTask = pEtConfig.EditTasks.GetEnumerator

      While (enmEditTask.MoveNext)
        tnEditTask = tnCategory.Nodes.Add(CType(enmEditTask.Current, String))
        If sEditTaskName.Length > 0 Then
          ' The match ignores case, so "Sketch" selects a node shown as "SKETCH"; if several nodes
          ' match, the last one found wins.
          If tnEditTask.Text.ToLower.CompareTo(sEditTaskName.ToLower) = 0 Then
            tnSelected = tnEditTask
          End If
        End If
      End While
    End While

    ' A non-empty name found in no category gets a fallback category holding it, so the current
    ' value still shows as selected; an empty name leaves nothing selected.
    If tnSelected Is Nothing Then
      If sEditTaskName.Length > 0 Then
        tnCategory = tvwEditTask.Nodes.Add(My.Resources.Resources.sEditTaskCategoryNotAvailable)
        tnSelected = tnCategory.Nodes.Add(sEditTaskName)
      End If
    End If

    If (Not (tnSelected Is Nothing)) Then
      tnSelected.EnsureVisible()
    End If
    tvwEditTask.SelectedNode = tnSelected
    tvwEditTask.ResumeLayout()
    tvwEditTask.Refresh()
  End Sub

  Public ReadOnly Property SelectedEditTask() As String
    Get
      Return msEditTaskName
    End Get
  End Property

  Private Sub tvwEditTask_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEditTask.MouseUp
    If tvwEditTask.SelectedNode Is Nothing Then Return
    ' Only task nodes have a parent, so clicks on category nodes pick nothing.
    If tvwEditTask.SelectedNode.Parent Is Nothing Then Return

    msEditTaskName = tvwEditTask.SelectedNode.Text
    m_iwfes.CloseDropDown()
  End Sub

  Private Sub tvwEditTask_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwEditTask.KeyUp
    If ((e.KeyCode = Keys.Cancel) Or (e.KeyCode = Keys.Escape)) Then
      msEditTaskName = msOrigTaskName
      m_iwfes.CloseDropDown()
    ElseIf e.KeyCode = Keys.Enter Then
      If tvwEditTask.SelectedNode Is Nothing Then Return
      If tvwEditTask.SelectedNode.Parent Is Nothing Then Return

      msEditTaskName = tvwEditTask.SelectedNode.Text
      m_iwfes.CloseDropDown()
    End If
  End Sub

  Private Sub tvwEditTask_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwEditTask.MouseDown
    ' Selecting on mouse-down lets the mouse-up handler read the clicked node; a click on empty
    ' space keeps the old selection.
    If Not (tvwEditTask.GetNodeAt(New Point(e.X, e.Y)) Is Nothing) Then
      tvwEditTask.SelectedNode = tvwEditTask.GetNodeAt(New Point(e.X, e.Y))
    End If
  End Sub

End Class
