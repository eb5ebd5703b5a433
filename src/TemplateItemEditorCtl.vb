' Shows layers as bold top-level nodes with their edit templates as children, followed by a
' composite category. The chosen child is turned back into a StepTemplateInfo.
' PopulateLayerListWithLayers fills and filters the tree, SetCurrentTemplate preselects an
' existing template, and mouse clicks select template nodes and raise AfterNodeSelected. Nodes are
' added with their display name as key, which lets SetCurrentTemplate find them by name.
' GetSelectedTemplate reads the parent node's text as the layer name and maps the composite
' caption back to "#Composite#".
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class TemplateItemEditorCtl
	Inherits Esri.Apf.Windows.Controls.BaseControl


	'standard font objects
	Private boldFont As Font = Nothing
    Private mLayers As ICollection
    ''' <summary>
    ''' True once the user clicks a node other than the current selection; cleared each time the
    ''' tree is repopulated.
    ''' </summary>
    Private mbSelectionMade As Boolean = False

	Public Sub New()
        InitializeComponent()
        boldFont = New Font(tvwLayers.Font, FontStyle.Bold)
        mLayers = Nothing
    End Sub

#Region "Events"

    Public Event AfterNodeSelected As AfterNodeSelectedEventHandler

    Public Delegate Sub AfterNodeSelectedEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    Protected Sub OnAfterNodeSelected(ByVal e As System.Windows.Forms.TreeViewEventArgs)
		RaiseEvent AfterNodeSelected(Me, e)
    End Sub

#End Region

	''' <summary>
	''' When True, SetCurrentTemplate adds missing layer and template nodes so a stored template can
	''' still be shown; when False, missing nodes are not created.
	''' </summary>
	Private mbHostedInDesigner As Boolean = True

	<Category("Behavior")> _
	<Description("Is the control hosted in Designer")> _
	<DefaultValue(True)> _
	Public Property HostedInDesigner() As Boolean
		Get
			Return mbHostedInDesigner
		End Get
		Set(ByVal value As Boolean)
			mbHostedInDesigner = value
		End Set
	End Property

    <Browsable(False)> _
    Public ReadOnly Property SelectionMade() As Boolean
        Get
            Return mbSelectionMade
        End Get
    End Property

#Region "Tree View handlers"
    ''' <summary>
    ''' Refuses selection of top-level category nodes, which GetSelectedTemplate depends on because
    ''' it reads the selected node's Parent.
    ''' </summary>
    Private Sub tvwLayers_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwLayers.BeforeSelect
        If e.Node Is Nothing Then
            e.Cancel = True
        ElseIf e.Node.Parent Is Nothing Then
            'do not allow selection of parent nodes 
            e.Cancel = True
        End If
    End Sub

    Private Sub tvwLayers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwLayers.MouseDown
        Dim targetNode As TreeNode

        If e.Button = MouseButtons.Right Then Exit Sub

        If tvwLayers.GetNodeCount(False) = 0 Then
            Exit Sub
        End If

        targetNode = tvwLayers.GetNodeAt(e.X, e.Y)

        ' A shift-click on a composite template node lists its child template names in a popup,
        ' with the "#Composite#" marker stripped.
        If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
            If Not targetNode Is Nothing Then
                tvwLayers.SelectedNode = targetNode

                If Not targetNode.Tag Is Nothing Then
                    Try
                        ' A Tag that is not a CompositeTemplateItemConfig makes this cast throw;
                        ' the empty catch then skips the popup.
                        Dim pCompositeTemplate As CompositeTemplateItemConfig = CType(targetNode.Tag, CompositeTemplateItemConfig)
                        Dim slTemplates As System.Collections.Specialized.StringCollection = pCompositeTemplate.Templates
                        Dim sTemplate As String = ""
                        Dim sDisp As String = ""
                        For Each sTemplate In slTemplates
                            sDisp = sDisp + sTemplate.Replace("#Composite#", "") + vbNewLine
                        Next
                        ShowPopup(sDisp, New Point(e.X, e.Y), My.Resources.Resources.sCompositeTemplateChildTemplates)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Else
			'because no mouse_up event, must catch first mouse down as selected node
			If targetNode Is Nothing Then
				tvwLayers.SelectedNode = Nothing
			Else
				' Clicking the node that is already selected does nothing, so AfterNodeSelected is
				' raised only when the selection changes.
				If targetNode IsNot tvwLayers.SelectedNode Then
					mbSelectionMade = True
					'expand the tree when clicking on layer node
					If targetNode.Parent Is Nothing Then
						tvwLayers.CollapseAll()
						targetNode.ExpandAll()

						'Prevent double events due to the both expanding and selecting a node
						tvwLayers.SelectedNode = targetNode.FirstNode
						OnAfterNodeSelected(New TreeViewEventArgs(tvwLayers.SelectedNode))
					Else
						OnAfterNodeSelected(New TreeViewEventArgs(targetNode))
					End If
				End If
			End If

			'required to remove the darker underline under last selected node...
			tvwLayers.Invalidate()
        End If
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Each call rebuilds the tree. A layer with templates is shown when ContainsTemplateWithText
    ''' accepts sText or when its name contains sText, ignoring case. If the name matched, all its
    ''' templates are listed; otherwise only those whose names contain sText are listed. For
    ''' example, with sText "road", layer "Roads" lists every template, while another layer lists
    ''' only templates such as "Road crossing". An empty sText keeps everything.
    ''' </summary>
    Public Sub PopulateLayerListWithLayers(ByVal pLayers As ICollection, ByVal pCompositeTemplates As ICollection, ByVal sText As String)

        Dim categoryNode As System.Windows.Forms.TreeNode
        Dim templateNode As System.Windows.Forms.TreeNode

        mLayers = pLayers
        mbSelectionMade = False
        tvwLayers.Nodes.Clear()

        'loop through layers
        Dim valueEnumerator As IEnumerator = pLayers.GetEnumerator()
        Dim layerInfo As LayerItemConfig
        While (valueEnumerator.MoveNext())

            layerInfo = CType(valueEnumerator.Current, LayerItemConfig)
            'see if layer name matches or any of the template names match the text

            If layerInfo.LayerTemplates.Count > 0 Then
                If layerInfo.ContainsTemplateWithText(sText) Or layerInfo.LayerName.ToLower.Contains(sText.ToLower) Then
                    Dim bNodeMatched As Boolean = layerInfo.LayerName.ToLower.Contains(sText.ToLower)

                    categoryNode = tvwLayers.Nodes.Add(layerInfo.LayerName, layerInfo.LayerName)
                    categoryNode.Tag = layerInfo
					categoryNode.NodeFont = boldFont
					categoryNode.Text += ""

                    Dim layerTemplateList As IList = layerInfo.LayerTemplates
					For Each objCurrentLayerTemplate As Object In layerTemplateList

						Dim tempLayerTemplate As TemplateItemConfig = CType(objCurrentLayerTemplate, TemplateItemConfig)

						If (sText.Length > 0) Then
							If tempLayerTemplate.TemplateName.ToLower.Contains(sText.ToLower()) Or bNodeMatched Then
								templateNode = categoryNode.Nodes.Add(tempLayerTemplate.TemplateName, tempLayerTemplate.TemplateName)
								templateNode.Tag = tempLayerTemplate
							End If
						Else
							templateNode = categoryNode.Nodes.Add(tempLayerTemplate.TemplateName, tempLayerTemplate.TemplateName)
							templateNode.Tag = tempLayerTemplate
						End If
					Next
				End If
            End If
        End While

        If pCompositeTemplates.Count > 0 Then
            Dim bTemplatesAdded As Boolean = False
			' The category's Tag stays Nothing, unlike layer nodes, which carry their
			' LayerItemConfig.
			categoryNode = tvwLayers.Nodes.Add(My.Resources.Resources.sCompositeTemplateCaption, My.Resources.Resources.sCompositeTemplateCaption)
            categoryNode.Tag = Nothing
            categoryNode.NodeFont = boldFont
			categoryNode.Text += ""

            valueEnumerator = pCompositeTemplates.GetEnumerator
            While (valueEnumerator.MoveNext)
                Dim pCompositeTemplate As CompositeTemplateItemConfig = CType(valueEnumerator.Current, CompositeTemplateItemConfig)
                If (pCompositeTemplate.TemplateName.ToLower.Contains(sText.ToLower)) Then
                    templateNode = categoryNode.Nodes.Add(pCompositeTemplate.TemplateName, pCompositeTemplate.TemplateName)
                    templateNode.Tag = pCompositeTemplate
                    bTemplatesAdded = True
                End If
            End While

            'remove the composite categroy if we are filtering and no nodes where added
            If Not bTemplatesAdded Then
                tvwLayers.Nodes.Remove(categoryNode)
            End If
        End If

        tvwLayers.Invalidate()

    End Sub

	''' <summary>
	''' Does nothing unless both the layer and template names are set. Composite templates are
	''' looked up under the composite caption and others under their layer name, using the keys set
	''' when the tree was filled.
	''' </summary>
	Public Sub SetCurrentTemplate(ByVal pTemplate As StepTemplateInfo)
        If pTemplate.LayerName.Length > 0 And pTemplate.TemplateName.Length > 0 Then
            Dim pLayerNode As TreeNode = Nothing
            Dim pTemplateNode As TreeNode

            If pTemplate.IsComposite Then
				pLayerNode = tvwLayers.Nodes.Item(My.Resources.Resources.sCompositeTemplateCaption)

                If pLayerNode Is Nothing Then
                    ' Outside the designer, a missing category leaves pLayerNode as Nothing, so
                    ' the method returns below without selecting anything.
                    If mbHostedInDesigner Then
						pLayerNode = tvwLayers.Nodes.Add(My.Resources.Resources.sCompositeTemplateCaption, My.Resources.Resources.sCompositeTemplateCaption)
                        pLayerNode.NodeFont = boldFont
						pLayerNode.Text += ""
                        pLayerNode.Tag = Nothing
                    End If
                End If
            Else
                pLayerNode = tvwLayers.Nodes.Item(pTemplate.LayerName)
                If pLayerNode Is Nothing Then
                    If mbHostedInDesigner Then
                        pLayerNode = tvwLayers.Nodes.Add(pTemplate.LayerName, pTemplate.LayerName)
                        pLayerNode.NodeFont = boldFont
                        pLayerNode.Text += ""
                        pLayerNode.Tag = Nothing
                    End If
                End If
            End If

            If pLayerNode Is Nothing Then
                Exit Sub
            End If

            pTemplateNode = pLayerNode.Nodes.Item(pTemplate.TemplateName)
            If pTemplateNode Is Nothing Then
                If mbHostedInDesigner Then
                    pTemplateNode = pLayerNode.Nodes.Add(pTemplate.TemplateName, pTemplate.TemplateName)
                    pTemplateNode.Tag = Nothing
                End If
            End If

            ' Raises AfterNodeSelected as a click would, but leaves SelectionMade unchanged.
            If Not pTemplateNode Is Nothing Then
                tvwLayers.SelectedNode = pTemplateNode
                OnAfterNodeSelected(New TreeViewEventArgs(pTemplateNode))
            End If

            If Not pLayerNode Is Nothing Then
                pLayerNode.ExpandAll()
            End If
        End If
    End Sub


	Public Function GetSelectedTemplate() As StepTemplateInfo
		Dim pStepTemplate As StepTemplateInfo
		pStepTemplate = New StepTemplateInfo

		' Only the layer and template names come from the tree; the data frame stays empty, and
		' the construction tool is the fresh default from Init.
		pStepTemplate.DataFrameName = ""

		Dim pTemplateNode As TreeNode
		pTemplateNode = tvwLayers.SelectedNode

        ' With no selection, the result is an empty template, which WriteToWorkflowXMLString
        ' skips.
        If Not pTemplateNode Is Nothing Then
            ' The selected node is expected to be a template child; its parent's text supplies the
            ' layer name.
            pStepTemplate.LayerName = pTemplateNode.Parent.Text
            pStepTemplate.TemplateName = pTemplateNode.Text

			' Setting LayerName again through the property also sets IsComposite, so a composite
			' selection comes back flagged as composite.
			If pStepTemplate.LayerName.CompareTo(My.Resources.Resources.sCompositeTemplateCaption) = 0 Then
				pStepTemplate.LayerName = "#Composite#"
            End If

        End If

        Return pStepTemplate
    End Function

#End Region

End Class
