''' <summary>
''' A modal dialog for choosing a data frame, a layer template from the ctrlTemplates tree and a
''' construction tool for that template. The caller fills the data frame combo with
''' AddDataFrameConfig, passes the current template to SetTemplate, shows the dialog, and then reads
''' GetSelectedTemplate. Changing the data frame or the filter text refills the tree for the
''' selected data frame and empties the tool list. Picking a tree node refills the tools from
''' StepConfiguration by the parent layer's category and preselects the template's default tool.
''' mOrigTemplateInfo backs Reset, and mbBusyWithEvent keeps the combo handler quiet while
''' SetTemplate changes the selection itself.
''' </summary>
Public Class TemplateItemEditorDlg

#Region "Class members"

    ''' <summary>
    ''' True only while SetTemplate sets cmbDataFrame.SelectedItem, so
    ''' cmbDataFrame_SelectedValueChanged returns early instead of refilling the tree and clearing
    ''' the tools a second time.
    ''' </summary>
    Private mbBusyWithEvent As Boolean
    ''' <summary>
    ''' Only the first non-Nothing template given to SetTemplate is kept, so Reset always returns to
    ''' the template the dialog opened with, even after Clear.
    ''' </summary>
    Private mOrigTemplateInfo As StepTemplateInfo = Nothing
    ''' <summary>
    ''' Resize can fire before Load, when mDiffX is still unset, so the resize handler only moves
    ''' Label3 once this is True.
    ''' </summary>
    Private mbLoaded As Boolean = False
    ''' <summary>
    ''' Horizontal gap between Label3 and Splitter1, measured at load and kept as the splitter
    ''' moves. For example, label at 210 and splitter at 200 give 10, so a split at 250 puts the
    ''' label at 260.
    ''' </summary>
    Private mDiffX As Integer = 0
    ''' <summary>
    ''' What OK chose, kept because Mono's tree forgets its selected node once the closed dialog's
    ''' handle is gone, before the editor reads the result.
    ''' </summary>
    Private mSelectedTemplate As StepTemplateInfo = Nothing

#End Region

#Region "Class implementation"

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' SetTemplate looks for the template's data frame among the combo items, so this must run
    ''' first. An empty list leaves the combo unchanged.
    ''' </summary>
    Public Sub AddDataFrameConfig(ByVal dfcList As IList)
        If dfcList.Count = 0 Then
            Return
        End If

        cmbDataFrame.Items.AddRange(New ArrayList(dfcList).ToArray)
    End Sub

    Public Sub SetTemplate(ByVal template As StepTemplateInfo)
        If template Is Nothing Then
            Return
        End If

        If mOrigTemplateInfo Is Nothing Then
            mOrigTemplateInfo = template
        End If

        Dim pDataFrameConfigCurrent As DataFrameConfig = Nothing
        Dim bFoundDataFrame As Boolean = False
        ' Names are compared case-insensitively, so a template naming "layers" matches a
        ' configured "Layers".
        For Each pDataFrameConfigCurrent In cmbDataFrame.Items
            If pDataFrameConfigCurrent.DataFrameName.ToLower.CompareTo(template.DataFrameName.ToLower) = 0 Then
                bFoundDataFrame = True
                Exit For
            End If
        Next

        ' When no name matches, a non-empty name is added as a new DataFrameConfig so the
        ' selection still shows it. An empty name falls back to the first item. With an empty
        ' combo the selection stays Nothing and PopulateLayerListWithLayers returns early.
        If Not bFoundDataFrame Then
            If template.DataFrameName.Length > 0 Then
                pDataFrameConfigCurrent = New DataFrameConfig(template.DataFrameName)
                cmbDataFrame.Items.Add(pDataFrameConfigCurrent)
            Else
                If cmbDataFrame.Items.Count > 0 Then
                    pDataFrameConfigCurrent = DirectCast(cmbDataFrame.Items(0), DataFrameConfig)
                End If
            End If
        End If

        mbBusyWithEvent = True
        cmbDataFrame.SelectedItem = pDataFrameConfigCurrent
        PopulateLayerListWithLayers(edtTemplateShow.Text)
        mbBusyWithEvent = False

        ' The tool list is emptied here, so SelectConstructionTool below can only select a tool
        ' that has been put back into lstTools by then.
        lstTools.Items.Clear()
        lstTools.SelectedItem = Nothing

        ctrlTemplates.SetCurrentTemplate(template)

        ' A stored tool is only reselected when the template names both a layer and a template.
        If template.LayerName.Length > 0 And template.TemplateName.Length > 0 Then
            If template.ConstructionTool.Tool.Length > 0 Then
                SelectConstructionTool(template.ConstructionTool.Tool)
            End If
        End If
    End Sub

    Private Sub TemplateItemEditorDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbLoaded = True
        edtTemplateShow.Text = ""
        mDiffX = Label3.Left - Splitter1.Left
    End Sub

    Private Sub Splitter1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        Label3.Left = e.SplitX + mDiffX
    End Sub

    Private Sub TemplateItemEditorDlg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If mbLoaded Then
            Label3.Left = Splitter1.Left + mDiffX
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons, telling them apart by reference. Reset and Clear
    ''' reapply a template without closing the dialog.
    ''' </summary>
    Private Sub btnForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click, btnOk.Click, btnClear.Click, btnCancel.Click
        Dim pButton As Button = DirectCast(sender, Button)

        If pButton Is btnReset Then
            SetTemplate(mOrigTemplateInfo)
            ctrlTemplates.Invalidate()
        ElseIf pButton Is btnClear Then
            SetTemplate(New StepTemplateInfo)
            ctrlTemplates.Invalidate()
        ElseIf pButton Is btnOk Then
            ' mSelectedTemplate is still Nothing here, so GetSelectedTemplate reads the live
            ' controls. Every later call then returns this captured value.
            mSelectedTemplate = GetSelectedTemplate()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        ElseIf pButton Is btnCancel Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub

    Private Sub cmbDataFrame_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDataFrame.SelectedValueChanged
        If mbBusyWithEvent Then
            Return
        End If

        PopulateLayerListWithLayers(edtTemplateShow.Text)
        ClearConstructionTools()
    End Sub

    Private Sub edtTemplateShow_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edtTemplateShow.TextChanged
        PopulateLayerListWithLayers(edtTemplateShow.Text)
        ClearConstructionTools()
    End Sub

    ''' <summary>
    ''' Maps a layer's type, case-insensitively, to the category key passed to
    ''' StepConfiguration.GetConstructionTools. A "FeatureLayer" with ShapeType "Polygon" gives
    ''' "Polygon", a feature layer with no shape type gives "Point", and any other type gives "",
    ''' which yields no tools.
    ''' </summary>
    Private Function GetConstructionCategory(ByVal pLayerConfig As LayerItemConfig) As String
        If pLayerConfig Is Nothing Then
            Return ""
        End If

        Select Case pLayerConfig.LayerType.ToLower
            Case "dimensionlayer"
                Return "Dimension"
            Case "annotationlayer"
                Return "Annotation"
            Case "featurelayer"
                If pLayerConfig.ShapeType.Length > 0 Then
                    Return pLayerConfig.ShapeType
                Else
                    Return "Point"
                End If
            Case Else
                Return ""
        End Select
    End Function

    Private Sub PopulateLayerListWithLayers(ByVal sText As String)
        Dim pDataFrameConfig As DataFrameConfig = DirectCast(cmbDataFrame.SelectedItem, DataFrameConfig)
        ' With no data frame configured nothing is selected and there are no layers to list.
        If pDataFrameConfig Is Nothing Then Return

        ctrlTemplates.PopulateLayerListWithLayers(pDataFrameConfig.Layers, pDataFrameConfig.CompositeTemplates, sText)
    End Sub

    Private Sub ClearConstructionTools()
        lstTools.Items.Clear()
    End Sub

    Private Sub PopulateConstructionTools(ByVal pLayerItemConfig As LayerItemConfig)
        ClearConstructionTools()

        Dim pLayerType As String = GetConstructionCategory(pLayerItemConfig)
        If pLayerType.Length = 0 Then
            Return
        End If

        Dim pConstructionTools As IList = StepConfiguration.Instance.GetConstructionTools(pLayerType)
        For Each pConstructionTool As ConstructionToolItemConfig In pConstructionTools
            lstTools.Items.Add(pConstructionTool)
        Next
    End Sub

    Private Sub PopulateCompositeConstructionTools(ByVal childTemplates As ArrayList)
        ClearConstructionTools()

        ' Composite templates always take their tools from the fixed "PM Composite" category.
        Dim pConstructionTools As IList = StepConfiguration.Instance.GetConstructionTools("PM Composite")
        For Each loConstructionTool As ConstructionToolItemConfig In pConstructionTools
            lstTools.Items.Add(loConstructionTool)
        Next
    End Sub

    ''' <summary>
    ''' The data frame name (taken from the combo text) and the selected tool's GUID are written
    ''' only when the tree's template has both a layer name and a template name. With no tool
    ''' selected, the tool keeps whatever the tree returned.
    ''' </summary>
    Public Function GetSelectedTemplate() As StepTemplateInfo
        If mSelectedTemplate IsNot Nothing Then Return mSelectedTemplate
        Dim stTemplateInfo As StepTemplateInfo = ctrlTemplates.GetSelectedTemplate()

        If stTemplateInfo.LayerName.Length > 0 And stTemplateInfo.TemplateName.Length > 0 Then
            stTemplateInfo.DataFrameName = cmbDataFrame.Text

            If Not lstTools.SelectedItem Is Nothing Then
                Dim pConstructionToolItem As ConstructionToolItemConfig = DirectCast(lstTools.SelectedItem, ConstructionToolItemConfig)
                If Not pConstructionToolItem Is Nothing Then
                    stTemplateInfo.ConstructionTool.Tool = pConstructionToolItem.msGuid
                End If
            End If
        End If

        Return stTemplateInfo
    End Function

    Private Sub ctrlTemplates_AfterNodeSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ctrlTemplates.AfterNodeSelected
        Dim node As System.Windows.Forms.TreeNode = e.Node
        If node Is Nothing Then
            Return
        End If

        ' A parent node whose Tag holds a LayerItemConfig supplies the tool category. An untagged
        ' parent counts as composite only if its text matches the composite caption, ignoring
        ' case.
        If Not node.Parent.Tag Is Nothing Then
            Dim layerItem As LayerItemConfig = DirectCast(node.Parent.Tag, LayerItemConfig)
            PopulateConstructionTools(layerItem)
        ElseIf node.Parent.Text.ToLower.CompareTo(My.Resources.sCompositeTemplateCaption.ToLower) = 0 Then
            PopulateCompositeConstructionTools(Nothing)
        End If

        If node.Tag IsNot Nothing Then
            ' Any exception from the cast or the tool lookup is caught, leaving the tool selection
            ' as it was.
            Try
                Dim pTemplateItem As TemplateItemConfig = DirectCast(node.Tag, TemplateItemConfig)
                SelectConstructionTool(pTemplateItem.DefaultToolGuidAsString)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Matches GUIDs ignoring case. An empty GUID does nothing, and no match leaves the current
    ''' selection unchanged. After Exit For, pIndex holds the index of the match.
    ''' </summary>
    Private Sub SelectConstructionTool(ByVal sGuid As String)
        If sGuid.Length = 0 Then
            Return
        End If

        Dim bFound As Boolean = False

        Dim pIndex As Integer
        Dim pConstructionTool As ConstructionToolItemConfig
        For pIndex = 0 To lstTools.Items.Count - 1
            pConstructionTool = DirectCast(lstTools.Items(pIndex), ConstructionToolItemConfig)
            If pConstructionTool.msGuid.ToLower.CompareTo(sGuid.ToLower) = 0 Then
                bFound = True
                Exit For
            End If
        Next

        If bFound Then
            lstTools.SelectedItem = lstTools.Items.Item(pIndex)
        End If

        lstTools.Invalidate()
    End Sub

#End Region
End Class
