' Loads a shared step configuration from the first command-line file, then builds a tree from the
' task_step elements of the second file and edits the selected step in a property grid. Each tree
' node's Tag holds its StepInfo, and each StepInfo keeps its node back, so selection, renaming,
' validation and saving all work through the tree. The constructor works in a fixed order:
' configuration first, then the tree's image list, then the editing-mode flags, then the steps.
' Save rewrites the workflow file by walking the same tree recursively, in the order AddSteps
' built it.
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' Started with a config XML file and a workflow XML file: fills the shared configuration from
''' the first, shows the second's steps in a tree and the selected step in a property grid.
''' </summary>
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' The file that Save overwrites, which is the same file the constructor loaded.
    ''' </summary>
    Private ReadOnly msWorkflowFile As String
    ''' <summary>
    ''' The name of the loaded root element. Save writes this element around the tree's steps and
    ''' gives it no attributes.
    ''' </summary>
    Private msRootName As String
    ''' <summary>
    ''' Set once at load and copied onto every step by AddSteps, so all steps in a file share one
    ''' editing mode.
    ''' </summary>
    Private mbTaskEditing As Boolean
    Private mbClassicSnapping As Boolean
    ''' <summary>
    ''' With HideSelection set to False, the selected node stays highlighted while the property grid
    ''' has focus.
    ''' </summary>
    Private WithEvents tvwSteps As New TreeView With {.Dock = DockStyle.Left, .Width = 250, .HideSelection = False}
    Private WithEvents pgdStep As New PropertyGrid With {.Dock = DockStyle.Fill}
    Private WithEvents btnValidate As New Button With {.Text = "Validate", .AutoSize = True}
    Private WithEvents btnSave As New Button With {.Text = "Save", .AutoSize = True}
    Private WithEvents btnStyles As New Button With {.Text = "Styles", .AutoSize = True}

    ''' <summary>
    ''' Needs two arguments, the configuration file and then the workflow file; with fewer, args(1)
    ''' throws before the form exists.
    ''' </summary>
    Public Shared Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.Run(New MainForm(args(0), args(1)))
    End Sub

    Public Sub New(ByVal sConfigFile As String, ByVal sWorkflowFile As String)
        msWorkflowFile = sWorkflowFile
        Text = "Task steps - " & sWorkflowFile
        Size = New Drawing.Size(900, 600)
        Dim pButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        pButtons.Controls.AddRange(New Control() {btnValidate, btnSave, btnStyles})
        ' WinForms docks controls from the end of the collection backwards. pButtons therefore
        ' takes the full-width bottom strip first, then the tree docks left, then the splitter
        ' docks beside it, and pgdStep, which is first in the collection, fills whatever space is
        ' left.
        Controls.AddRange(New Control() {pgdStep, New Splitter With {.Dock = DockStyle.Left}, tvwSteps, pButtons})

        ' The configuration must be loaded before the tree takes the style manager's image list
        ' and before AddSteps builds steps that use its image indexes.
        LoadConfiguration(sConfigFile)
        tvwSteps.ImageList = StepConfiguration.Instance.StyleManager.ImageList
        Dim pDoc As New XmlDocument
        pDoc.Load(sWorkflowFile)
        msRootName = pDoc.DocumentElement.Name
        ' A step with an edit task or target layer opens the workflow in task editing mode, and
        ' a step with snapping in classic snapping; the grid shows that mode's properties only.
        mbTaskEditing = pDoc.SelectSingleNode("//task_step[edit_task or targetlayer]") IsNot Nothing
        ' The "//" in the XPath searches every depth of the document, so one nested step is enough
        ' to set a mode for the whole file.
        mbClassicSnapping = pDoc.SelectSingleNode("//task_step[snapping]") IsNot Nothing
        ' One branch is cast to Attribute so the If operator has a single result type that holds
        ' both attribute classes.
        Dim pMode As Attribute = If(mbTaskEditing, CType(New TaskEditingAttribute, Attribute), New TemplateEditingAttribute)
        ' Built from the grid's own (Browsable) default: Mono's setter drops a value given before its
        ' getter has made that default.
        pgdStep.BrowsableAttributes = AttributeCollection.FromExisting(pgdStep.BrowsableAttributes, pMode)
        ' Only the root's direct task_step children become top-level nodes; AddSteps reaches the
        ' deeper steps by recursion.
        AddSteps(pDoc.DocumentElement, tvwSteps.Nodes)
        tvwSteps.ExpandAll()
    End Sub

    ''' <summary>
    ''' Reads only the root's direct child elements and ignores any name not listed. Command items,
    ''' GP tools and construction tools are all filed under the category "".
    ''' </summary>
    Private Shared Sub LoadConfiguration(ByVal sConfigFile As String)
        Dim pDoc As New XmlDocument
        pDoc.Load(sConfigFile)
        Dim pConfig As StepConfiguration = StepConfiguration.Instance
        For Each pNode As XmlNode In pDoc.DocumentElement.SelectNodes("*")
            Select Case pNode.Name
                Case "map" : pConfig.AddDataframe(New DataFrameConfig(pNode))
                Case "edittask" : pConfig.AddEditTaskCategory(New EditTaskCategoryConfig(pNode))
                Case "snapagent" : pConfig.AddSnapAgentCategory(New SnapAgentCategoryConfig(pNode))
                Case "cmditem" : pConfig.AddArcCommandItem("", New ArcCommandItemConfig(pNode))
                Case "gpitem" : pConfig.AddGPTool("", New GPItemConfig(pNode))
                Case "snapcmditem" : pConfig.AddSnapCmdItem(New SnapCommandItemConfig(pNode))
                Case "constructiontask" : pConfig.AddConstructionTool("", New ConstructionToolItemConfig(pNode))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Depth first and in document order: each task_step child becomes a node, and its own
    ''' task_step children become that node's children.
    ''' </summary>
    Private Sub AddSteps(ByVal pParent As XmlNode, ByVal pNodes As TreeNodeCollection)
        For Each pStepNode As XmlNode In pParent.SelectNodes("task_step")
            Dim pStep As New StepInfo(pStepNode)
            pStep.UsingEditTemplates = Not mbTaskEditing
            pStep.UsingClassicSnapping = mbClassicSnapping
            Dim pTreeNode As TreeNode = pNodes.Add(pStep.Name)
            pTreeNode.Tag = pStep
            pStep.TreeNode = pTreeNode
            ' A step without a NodeStyle keeps the tree's default image and colour.
            If pStep.NodeStyle IsNot Nothing Then
                pTreeNode.ImageIndex = pStep.NodeStyle.ImageIndex
                pTreeNode.SelectedImageIndex = pStep.NodeStyle.SelectedImageIndex
                pTreeNode.ForeColor = pStep.NodeStyle.FontColor
            End If
            AddSteps(pStepNode, pTreeNode.Nodes)
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when no node is selected. Otherwise the Tag is the StepInfo that AddSteps
    ''' stored there.
    ''' </summary>
    Private Function SelectedStep() As StepInfo
        If tvwSteps.SelectedNode Is Nothing Then Return Nothing
        Return CType(tvwSteps.SelectedNode.Tag, StepInfo)
    End Function

    ''' <summary>
    ''' ReadOnly is reset and the attributes are recomputed before the step is handed to the grid,
    ''' so the grid reads its property list after these changes.
    ''' </summary>
    Private Sub tvwSteps_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwSteps.AfterSelect
        SelectedStep.ReadOnly = False
        SelectedStep.UpdatePropertyGridAttributes()
        pgdStep.SelectedObject = SelectedStep()
    End Sub

    ''' <summary>
    ''' Renames the node after any grid edit, so a changed Name appears in the tree at once.
    ''' </summary>
    Private Sub pgdStep_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles pgdStep.PropertyValueChanged
        tvwSteps.SelectedNode.Text = SelectedStep.Name
    End Sub

    Private Sub btnValidate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnValidate.Click
        Dim pStep As StepInfo = SelectedStep()
        If pStep Is Nothing Then Return
        MessageBox.Show(Me, pStep.Validate(pStep.UsingEditTemplates, pStep.UsingClassicSnapping), pStep.Name)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim sBuf As New StringBuilder("<?xml version=""1.0""?>" & vbCrLf & "<" & msRootName & ">" & vbCrLf)
        ' Top-level steps start one StepInfoGlobal.sTab in from the root element.
        WriteSteps(tvwSteps.Nodes, sBuf, StepInfoGlobal.sTab)
        sBuf.Append("</" & msRootName & ">" & vbCrLf)
        IO.File.WriteAllText(msWorkflowFile, sBuf.ToString)
    End Sub

    ''' <summary>
    ''' Mirrors AddSteps so that nesting round-trips. For example, a top-level step's tag sits at
    ''' one tab, while its own content and its child steps' tags sit at two tabs.
    ''' </summary>
    Private Shared Sub WriteSteps(ByVal pNodes As TreeNodeCollection, ByVal sBuf As StringBuilder, ByVal sIndent As String)
        For Each pTreeNode As TreeNode In pNodes
            Dim pStep As StepInfo = CType(pTreeNode.Tag, StepInfo)
            sBuf.Append(sIndent & "<task_step>" & vbCrLf)
            pStep.WriteToWorkflowXMLString(sBuf, pStep.UsingEditTemplates, sIndent & StepInfoGlobal.sTab)
            WriteSteps(pTreeNode.Nodes, sBuf, sIndent & StepInfoGlobal.sTab)
            sBuf.Append(sIndent & "</task_step>" & vbCrLf)
        Next
    End Sub

    Private Sub btnStyles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStyles.Click
        ' The dialog edits the shared StyleManager, whose ImageList the tree already uses. Using
        ' disposes the dialog once it closes.
        Using pForm As New frmStyleManager(StepConfiguration.Instance.StyleManager)
            pForm.ShowDialog(Me)
        End Using
    End Sub
End Class
