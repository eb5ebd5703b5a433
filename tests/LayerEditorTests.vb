''' <summary>
''' Jobs 12-15 and 17: the layer states, template, target layer, edit task and snapping editors,
''' each opened on a StepInfo property as the property grid does. Every test starts from the same
''' small configuration, which is cleared again after it.
''' </summary>
Public Class LayerEditorTests
    Implements IDisposable

    ''' <summary>
    ''' The same string is the tool of the Wood pole template and the guid of the Point construction
    ''' tool. This lets the template editor resolve the template's default tool, which the test of
    ''' the template editor reads back from ConstructionTool.Tool.
    ''' </summary>
    Private Const TOOL_GUID As String = "5a5a5a5a-0000-4000-8000-000000000001"

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts from this configuration in
    ''' the shared StepConfiguration.Instance. Dispose removes it again afterwards.
    ''' </summary>
    Public Sub New()
        Dim pConfig As StepConfiguration = StepConfiguration.Instance
        ' The first map, Layers, holds Poles (a point layer with subtypes Wood and Steel and one
        ' template) and Lines. The second map, Field, holds Valves and Hydrants. The frame-switch
        ' test relies on Field sitting at index 1 of the frame combo.
        For Each sMap As String In New String() {
            "<map><mapname>Layers</mapname><layer><layername>Poles</layername><shapetype>Point</shapetype><layersubtype>Wood</layersubtype><layersubtype>Steel</layersubtype>" &
            "<Template><templatename>Wood pole</templatename><tool>" & TOOL_GUID & "</tool></Template></layer><layer><layername>Lines</layername></layer></map>",
            "<map><mapname>Field</mapname><layer><layername>Valves</layername></layer><layer><layername>Hydrants</layername></layer></map>"}
            ' Each XML string becomes a DataFrameConfig added to the store.
            pConfig.AddDataframe(New DataFrameConfig(StepInfoTests.Node(sMap)))
        Next
        ' The tool is stored under the category "Point", and its guid matches TOOL_GUID. Picking
        ' the Wood pole template should therefore show "Point" in the tool list.
        pConfig.AddConstructionTool("Point", New ConstructionToolItemConfig(StepInfoTests.Node(
            "<constructiontask><guid>" & TOOL_GUID & "</guid><caption>Point</caption></constructiontask>")))
        ' One category with two tasks. The edit task test clicks child 1 of the tree and expects
        ' "Modify Feature".
        pConfig.AddEditTaskCategory(New EditTaskCategoryConfig(StepInfoTests.Node(
            "<edittask><category>Create Tasks</category><name>Create New Feature</name><name>Modify Feature</name></edittask>")))
        ' The two agents here, Vertex and Edge, are the ones the snapping test expects back
        ' (SnapAgents.Count = 2).
        pConfig.AddSnapAgentCategory(New SnapAgentCategoryConfig(StepInfoTests.Node(
            "<snapagent><category>Poles</category><name>Vertex</name><name>Edge</name></snapagent>")))
    End Sub

    ''' <summary>
    ''' Clears each of the four kinds of content the constructor added, so the next test's
    ''' constructor starts from an empty store.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StepConfiguration.Instance.ClearAllDataFrames()
        StepConfiguration.Instance.ClearAllConstructionTools()
        StepConfiguration.Instance.ClearAllEditTasks()
        StepConfiguration.Instance.ClearAllSnapAgents()
    End Sub

    ''' <summary>
    ''' Joins the step's layer names in list order, each followed by ";". For example, Valves then
    ''' Hydrants gives "Valves;Hydrants;", and no layers gives "".
    ''' </summary>
    Private Shared Function LayerNames(ByVal pStep As StepInfo) As String
        Dim sNames As String = ""
        For Each pLayer As LayerInfo In pStep.LayerInfo
            sNames &= pLayer.Name & ";"
        Next
        Return sNames
    End Function

    ' Also the mends of the Load handler (it re-selected the first data frame) and of
    ' PreserveSelectedInfo (it saved a newly checked layer's name lower-cased).
    <Fact>
    Public Sub LayerStatesOpenOnTheStepsFrameAndSaveTheCheckedLayers()
        ' The step is on the second frame, Field, with only Valves (item 0) checked. The dialog
        ' must open on Field rather than on the first frame, Layers.
        Dim pStep As New StepInfo("Close valves")
        pStep.Layers = New StepLayerInfo("Field", New ArrayList From {New LayerInfo("Valves")})

        ' Edit hands the dialog form itself to the lambda, because ShowDialogForEditor passes no
        ' other target. The returned value is assigned back, as the grid would.
        pStep.Layers = EditorHost.Edit(pStep, "Layers", Sub(ctl)
                                                            Dim dlg As LayerItemEditorDlg = ctl
                                                            Assert.Equal("Field", dlg.cmbDataFrame.Text)
                                                            Assert.True(dlg.lvwLayers.Items(0).Checked)
                                                            ' Checking Hydrants adds it to the layers already
                                                            ' checked, so OK saves both, in list order.
                                                            dlg.lvwLayers.Items(1).Checked = True
                                                            dlg.btnOk.PerformClick()
                                                        End Sub)

        ' Only Layers was assigned, yet both the step's frame and its target layer's frame now
        ' read Field.
        Assert.Equal("Field", pStep.DataFrame)
        Assert.Equal("Field", pStep.TargetLayer.DataFrameName)
        Assert.Equal("Valves;Hydrants;", LayerNames(pStep))
    End Sub

    <Fact>
    Public Sub LayerStatesSetAllGivesTheChosenValueToTheSelectedLayers()
        ' Field is chosen, but no layer is checked.
        Dim pStep As New StepInfo("Lock hydrants")
        pStep.Layers = New StepLayerInfo("Field", New ArrayList)

        pStep.Layers = EditorHost.Edit(pStep, "Layers", Sub(ctl)
                                                            Dim dlg As LayerItemEditorDlg = ctl
                                                            ' Hydrants is only selected, never checked. Applying
                                                            ' a value with Set All still brings it into the
                                                            ' step's layers, as the following assertions show.
                                                            dlg.lvwLayers.Items(1).Selected = True
                                                            dlg.chkSetAll.Checked = True
                                                            dlg.cmbSetting.SelectedItem = "Selectability"
                                                            dlg.cmbValue.SelectedItem = "On"
                                                            dlg.btnSet.PerformClick()
                                                            dlg.btnOk.PerformClick()
                                                        End Sub)

        Assert.Equal("Hydrants;", LayerNames(pStep))
        Dim pLayer As LayerInfo = pStep.LayerInfo(0)
        ' Only the chosen setting takes the value: Selectability becomes On while Visibility stays
        ' Unchanged.
        Assert.Equal(StepInfo.enumChangeState.On, pLayer.Selectable)
        Assert.Equal(StepInfo.enumChangeState.Unchanged, pLayer.Visibility)

        ' Reset Layer in a dialog given no step selection resets the set value.
        Using dlg As New LayerItemEditorDlg
            ' The dialog is never given a step, only every frame from the store. It is shown
            ' through ShowDialog directly, and ShowDialog closes it because the lambda does not.
            ' An assertion that fails inside the lambda is thrown again once the form has closed.
            dlg.AddDataFrameConfig(StepConfiguration.Instance.GetAllDataFrames)
            EditorHost.ShowDialog(dlg, Sub(ctl)
                                           dlg.lvwLayers.Items(0).Selected = True
                                           CType(dlg.gridLayers.SelectedObject, LayerInfo).AllSnapping = StepInfo.enumChangeState.On
                                           dlg.btnResetLayer.PerformClick()
                                           Assert.Equal(StepInfo.enumChangeState.Unchanged, CType(dlg.gridLayers.SelectedObject, LayerInfo).AllSnapping)
                                       End Sub)
        End Using
    End Sub

    ' The prompt never appeared: miPrevDataFrameSelIndex was never set to the frame shown.
    <Fact>
    Public Sub LayerStatesAskBeforeASwitchOfFrameDropsTheCheckedLayers()
        ' The step is on frame Layers with Poles checked, so leaving that frame would drop a
        ' checked layer.
        Dim pStep As New StepInfo("Inspect poles")
        pStep.Layers = New StepLayerInfo("Layers", New ArrayList From {New LayerInfo("Poles")})

        EditorHost.Edit(pStep, "Layers", Sub(ctl)
                                             Dim dlg As LayerItemEditorDlg = ctl
                                             ' The prompt is modal and blocks inside the
                                             ' SelectedIndex setter, so the answer must be
                                             ' registered before the change. The timer keeps
                                             ' polling while the prompt's message loop runs, and
                                             ' answers No.
                                             EditorHost.WhenShown("MessageBoxForm", Sub(f) EditorHost.ClickButton(f, "No"))
                                             ' Answering No leaves both the frame (Layers) and its
                                             ' checked Poles in place.
                                             dlg.cmbDataFrame.SelectedIndex = 1
                                             Assert.Equal("Layers", dlg.cmbDataFrame.Text)
                                             Assert.True(dlg.lvwLayers.Items(0).Checked)
                                             ' Answering Yes switches to Field. Its list starts
                                             ' with Valves, and none of its items is checked.
                                             EditorHost.WhenShown("MessageBoxForm", Sub(f) EditorHost.ClickButton(f, "Yes"))
                                             dlg.cmbDataFrame.SelectedIndex = 1
                                             Assert.Equal("Valves", dlg.lvwLayers.Items(0).Text)
                                             Assert.Equal(0, dlg.lvwLayers.CheckedItems.Count)
                                         End Sub)
    End Sub

    <Fact>
    Public Sub TemplateEditorSetsTheTemplateWithItsDefaultConstructionTool()
        ' Cancel returns the very instance the editor was given (Assert.Same), not a copy.
        Dim pStep As New StepInfo("Place a pole")
        Assert.Same(pStep.TemplateItem, EditorHost.Edit(pStep, "TemplateItem", Sub(ctl) CType(ctl, TemplateItemEditorDlg).btnCancel.PerformClick()))
        ' This dialog is never shown; the only check is that SetTemplate completes without
        ' throwing.
        Using dlg As New TemplateItemEditorDlg
            ' With no data frame at all, Clear's empty template lists nothing.
            dlg.SetTemplate(New StepTemplateInfo)
        End Using

        ' A left button down 2 pixels inside the first node's bounds is enough to choose the Wood
        ' pole template and fill the tool list. OnMouseDown is protected, so it is raised by
        ' reflection.
        pStep.TemplateItem = EditorHost.Edit(pStep, "TemplateItem", Sub(ctl)
                                                                        Dim dlg As TemplateItemEditorDlg = ctl
                                                                        Dim tvw As TreeView = dlg.ctrlTemplates.tvwLayers
                                                                        Dim rc As Rectangle = tvw.Nodes(0).Bounds
                                                                        EditorHost.Raise(tvw, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rc.X + 2, rc.Y + 2, 0))
                                                                        Assert.Equal("Point", dlg.lstTools.Text)
                                                                        dlg.btnOk.PerformClick()
                                                                    End Sub)

        Assert.Equal("Layers", pStep.TemplateItem.DataFrameName)
        Assert.Equal("Poles", pStep.TemplateItem.LayerName)
        Assert.Equal("Wood pole", pStep.TemplateItem.TemplateName)
        Assert.Equal(TOOL_GUID, pStep.TemplateItem.ConstructionTool.Tool)
    End Sub

    ' The first click was ignored: the expand that shows the current subtype was taken for a click.
    <Fact>
    Public Sub TargetLayerEditorPicksALayerSubtype()
        ' The step starts on the Wood subtype of Poles in frame Layers.
        Dim pStep As New StepInfo(StepInfoTests.Node("<task_step><name>Replace a pole</name><dataframe>Layers</dataframe>" &
            "<targetlayer><name>Poles</name><subtype>Wood</subtype></targetlayer></task_step>"))

        ' The target layer editor shows a drop-down control, so the lambda receives the control
        ' itself rather than a form. Child 1 of Poles is Steel, because the subtypes were
        ' configured as Wood, then Steel.
        pStep.TargetLayer = EditorHost.Edit(pStep, "TargetLayer", Sub(ctl)
                                                                      Dim tvw As TreeView = CType(ctl, TargetLayerEditorCtl).tvwTargetLayer
                                                                      Dim rc As Rectangle = tvw.Nodes(0).Nodes(1).Bounds
                                                                      Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + 2, rc.Y + 2, 0)
                                                                      EditorHost.Raise(tvw, "OnMouseDown", e)
                                                                      ' Both mouse down and mouse up are raised at the
                                                                      ' same point, because the pick needs the full click.
                                                                      EditorHost.Raise(tvw, "OnMouseUp", e)
                                                                  End Sub)

        Assert.Equal("Poles", pStep.TargetLayer.TargetLayer)
        Assert.Equal("Steel", pStep.TargetLayer.TargetLayerSubtype)
        Assert.Equal("Layers", pStep.TargetLayer.DataFrameName)
    End Sub

    <Fact>
    Public Sub EditTaskEditorPicksATaskOfACategory()
        Dim pStep As New StepInfo("Move a valve")

        pStep.EditTask = EditorHost.Edit(pStep, "EditTask", Sub(ctl)
                                                                Dim tvw As TreeView = CType(ctl, EditTaskEditorCtl).tvwEditTask
                                                                ' The category is expanded first, since a collapsed
                                                                ' child has no visible bounds to click.
                                                                tvw.Nodes(0).Expand()
                                                                Dim rc As Rectangle = tvw.Nodes(0).Nodes(1).Bounds
                                                                Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + 2, rc.Y + 2, 0)
                                                                EditorHost.Raise(tvw, "OnMouseDown", e)
                                                                EditorHost.Raise(tvw, "OnMouseUp", e)
                                                            End Sub)

        ' "Modify Feature" is the second task of "Create Tasks", the child at index 1.
        Assert.Equal("Modify Feature", pStep.EditTask)
    End Sub

    <Fact>
    Public Sub SnappingEditorSetsEverySnapAgent()
        Dim pStep As New StepInfo("Snap to poles")
        ' With classic snapping, the Snapping editor works on SnapAgents, which the assertions
        ' below read.
        pStep.UsingClassicSnapping = True

        pStep.Snapping = EditorHost.Edit(pStep, "Snapping", Sub(ctl)
                                                                Dim dlg As SnapAgentCollectionEditorDlg = ctl
                                                                ' Set All with the value On, followed by Set, gives
                                                                ' On to every agent in the list before OK.
                                                                dlg.chkSetAll.Checked = True
                                                                dlg.cmbValue.SelectedItem = "On"
                                                                dlg.btnSet.PerformClick()
                                                                dlg.btnOk.PerformClick()
                                                            End Sub)

        Assert.Equal(2, pStep.SnapAgents.Count)
        For Each pAgent As SnapAgentInfo In pStep.SnapAgents
            Assert.Equal(StepInfo.enumChangeState.On, pAgent.Snap)
        Next
        ' Cancel gives back the value it was given, and no value opens an empty list.
        Assert.NotNull(EditorHost.Edit(pStep, "Snapping", Sub(ctl) CType(ctl, SnapAgentCollectionEditorDlg).btnCancel.PerformClick()))
        ' The host is built by hand because Edit always passes the property's current value. Here
        ' EditValue is called with Nothing as the value, and with no property descriptor at all.
        Dim pHost As New EditorHost(pStep, Nothing, Sub(ctl) CType(ctl, SnapAgentCollectionEditorDlg).btnCancel.PerformClick())
        Assert.NotNull(New SnappingItemEditor().EditValue(pHost, pHost, Nothing))
    End Sub

End Class
