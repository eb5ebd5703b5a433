' Drives the step editors the way the property grid would. EditorHost opens a property's editor on
' a StepInfo, runs a callback on the shown control and returns the edited value, which the test
' then assigns back to the property. WhenShown handles a dialog opened from inside another dialog,
' and Raise fires protected events such as OnDoubleClick. The constructor adds two commands and
' one GP tool to the StepConfiguration singleton, and Dispose clears them; xUnit builds and
' disposes a fresh instance for each test, so the shared configuration does not leak between
' tests.
Imports Esri.Apf.Apps.TaskAssistantSDK

''' <summary>
''' The command, GP tool, description and precondition dialogs (jobs 10, 11, 16 and 21), opened as
''' the property grid opens them. Each test gets the configured commands and GP tools below, and
''' they are cleared from StepConfiguration.Instance afterwards.
''' </summary>
Public Class CommandEditorTests
    Implements IDisposable

    ''' <summary>
    ''' Each command is filed under its own category, which is what lets the dialog's category list
    ''' find "Selection". The second command's paramDlgStyle of 1 is DROPDOWN, since None is 0. Its
    ''' values "One;Two;Three" and its text "Pick one" feed the parameter dialog in the first test.
    ''' </summary>
    Public Sub New()
        For Each pNode As XmlNode In StepInfoTests.Node("<config>" &
                "<cmditem><progid>esriArcMapUI.ZoomInTool</progid><category>Tools</category><caption>Zoom In</caption></cmditem>" &
                "<cmditem><progid>esriArcMapUI.SelectTool</progid><category>Selection</category><caption>Select Features</caption>" &
                "<paramDlgStyle>1</paramDlgStyle><paramDlgValues>One;Two;Three</paramDlgValues><paramDlgText>Pick one</paramDlgText></cmditem>" &
                "</config>").ChildNodes
            Dim pCmd As New ArcCommandItemConfig(pNode)
            StepConfiguration.Instance.AddArcCommandItem(pCmd.msCategory, pCmd)
        Next
        ' The GP tool is filed under its toolbox, "Analysis Tools", and it is the only tool the GP
        ' dialog's tree can show.
        Dim pTool As New GPItemConfig(StepInfoTests.Node("<gpitem><name>Buffer</name><displayname>Buffer</displayname>" &
            "<toolbox>Analysis Tools</toolbox><category>Proximity</category><desc>Buffers features</desc><tooltype>Function</tooltype></gpitem>"))
        StepConfiguration.Instance.AddGPTool(pTool.msToolbox, pTool)
    End Sub

    ''' <summary>
    ''' Runs after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StepConfiguration.Instance.ClearAllCommandItems()
        StepConfiguration.Instance.ClearAllGPItems()
    End Sub

    <Fact>
    Public Sub AddsACommandMovesItUpAndSetsItsParameter()
        ' The step starts with ZoomInTool, written as "progid;category".
        Dim pStep As New StepInfo(StepInfoTests.Node("<task_step><name>Select</name><arcmapcmditem>esriArcMapUI.ZoomInTool;Tools</arcmapcmditem></task_step>"))
        Dim sPrompt As String = Nothing
        ' Registered before Edit because the parameter dialog opens modally from btnParam, inside
        ' the command dialog's callback.
        EditorHost.WhenShown("CmdItemParams", Sub(f)
                                                  Dim pParams As CmdItemParams = CType(f, CmdItemParams)
                                                  sPrompt = pParams.lblDropDown.Text
                                                  pParams.cmbDropDown.SelectedIndex = pParams.cmbDropDown.FindStringExact("Two")
                                                  pParams.btnOk.PerformClick()
                                              End Sub)
        Dim pNew As Object = EditorHost.Edit(pStep, "Commands",
            Sub(ctl)
                Dim dlg As CmdItemEditorDlg = CType(ctl, CmdItemEditorDlg)
                dlg.lstCategories.SelectedIndex = dlg.lstCategories.FindStringExact("Selection")
                dlg.lstCommands.SelectedIndex = dlg.lstCommands.FindStringExact("Select Features")
                ' Double-clicking adds the selected command to the step, which the later count of
                ' 2 confirms.
                EditorHost.Raise(dlg.lstCommands, "OnDoubleClick", EventArgs.Empty)
                ' Moves the newly added command above ZoomInTool, so it ends up at index 0.
                dlg.btnUp.PerformClick()
                ' In DROPDOWN style the prompt appears in lblDropDown, and choosing "Two" becomes
                ' the command's msParams.
                dlg.btnParam.PerformClick()
                dlg.btnOk.PerformClick()
            End Sub)

        Assert.Equal("Pick one", sPrompt)
        ' Edit only returns the value, so the test assigns it as the grid would.
        pStep.Commands = CType(pNew, StepCmdInfo)
        Assert.Equal(2, pStep.CommandItems.Count)
        Assert.Equal("esriArcMapUI.SelectTool", CType(pStep.CommandItems(0), ArcCommandItemConfig).msProgId)
        Assert.Equal("Two", CType(pStep.CommandItems(0), ArcCommandItemConfig).msParams)
        Assert.Equal("esriArcMapUI.ZoomInTool", CType(pStep.CommandItems(1), ArcCommandItemConfig).msProgId)
    End Sub

    ''' <summary>Runs the parameter dialog in one style on a stored value, lets drive change it, and returns what OK gives.</summary>
    Private Shared Function EditParams(ByVal eStyle As enumParameterDialogEditStyle, ByVal sValues As String, ByVal sParams As String, ByVal drive As Action(Of CmdItemParams)) As String
        ' Style, ParamValues and Parameters are set before the dialog is shown, and Parameters is
        ' read again after OK has closed it.
        Dim dlg As New CmdItemParams With {.Style = eStyle, .ParamValues = sValues, .Parameters = sParams}
        Assert.Equal(DialogResult.OK, EditorHost.ShowDialog(dlg, Sub(ctl)
                                                                     drive(dlg)
                                                                     dlg.btnOk.PerformClick()
                                                                 End Sub))
        Return dlg.Parameters
    End Function

    <Fact>
    Public Sub ParameterDialogShowsAndReturnsTheValueInEachStyle()
        ' A list leaves out the entries meant for the other kind of editing and keeps stored values selected.
        Assert.Equal("A;C", EditParams(enumParameterDialogEditStyle.LIST, "C;A;B;{605F0528-1B64-4862-93B1-484A2C534EA3}", "c",
            Sub(dlg)
                Assert.Same(dlg, dlg.grpParamList.Parent)
                Assert.Equal(3, dlg.lstParams.Items.Count)
                dlg.lstParams.SetSelected(dlg.lstParams.FindStringExact("A"), True)
            End Sub))
        ' In plain FILE style, ParamValues serves as the file filter, the stored path fills the
        ' text box and the text box's contents are returned.
        Assert.Equal("/data/b.txt", EditParams(enumParameterDialogEditStyle.FILE, "Text|*.txt", "/data/a.txt",
            Sub(dlg)
                Assert.False(dlg.chkAppParams.Enabled)
                Assert.Equal("/data/a.txt", dlg.txtParamsBrowse.Text)
                dlg.txtParamsBrowse.Text = "/data/b.txt"
            End Sub))
        ' The stored "/data/a.txt;-v" splits at ';' into a path and "-v". Unchecking chkAppParams
        ' drops "-v", so only the path is returned.
        Assert.Equal("/data/a.txt", EditParams(enumParameterDialogEditStyle.FILEWITHADDITIONALPARAMS, "Text|*.txt", "/data/a.txt;-v",
            Sub(dlg)
                Assert.Same(dlg, dlg.grpParamBrowse.Parent)
                Assert.Equal("-v", dlg.txtParamsAdditional.Text)
                dlg.chkAppParams.Checked = False
            End Sub))
        ' With no style, the whole stored string goes into one free-text box and comes back as it
        ' was edited.
        Assert.Equal("-x 2", EditParams(enumParameterDialogEditStyle.None, "", "-x 1",
            Sub(dlg)
                Assert.Equal("-x 1", dlg.txtParamsOther.Text)
                dlg.txtParamsOther.Text = "-x 2"
            End Sub))
    End Sub

    <Fact>
    Public Sub AddsAGeoprocessingTool()
        Dim pStep As New StepInfo("Buffer the poles")
        ' Closed by its window's close button after a filter emptied the tree: nothing is taken,
        ' and the editor gives back the step's own tools.
        Dim pClosed As GPItemEventArgs = Nothing
        ' The Buffer tool added by double-click in this pass is absent from the closing event's
        ' CommandItems. The filter "Clip" matches no tool and leaves btnDescription disabled.
        Assert.NotNull(EditorHost.Edit(pStep, "Geoprocessing",
            Sub(ctl)
                Dim pDlg As GPItemEditorDlg = CType(ctl, GPItemEditorDlg)
                AddHandler pDlg.TAFormClosing, Sub(s, e) pClosed = e
                pDlg.tvwTools.SelectedNode = pDlg.tvwTools.Nodes(0).Nodes(0)
                EditorHost.Raise(pDlg.tvwTools, "OnDoubleClick", EventArgs.Empty)
                pDlg.edtItemShow.Text = "Clip"
                Assert.False(pDlg.btnDescription.Enabled)
            End Sub))
        Assert.True(pClosed.Cancelled)
        Assert.Empty(pClosed.CommandItems)

        ' The same double-click followed by OK gives the step exactly one GP item.
        Dim pNew As Object = EditorHost.Edit(pStep, "Geoprocessing",
            Sub(ctl)
                Dim dlg As GPItemEditorDlg = CType(ctl, GPItemEditorDlg)
                dlg.tvwTools.SelectedNode = dlg.tvwTools.Nodes(0).Nodes(0)
                EditorHost.Raise(dlg.tvwTools, "OnDoubleClick", EventArgs.Empty)
                dlg.btnOk.PerformClick()
            End Sub)

        pStep.Geoprocessing = CType(pNew, StepGPInfo)
        Assert.Equal(1, pStep.GPItems.Count)
        ' Joins the toolbox and the name so one assertion checks both.
        Assert.Equal("Analysis Tools;Buffer", CType(pStep.GPItems(0), GPItemConfig).msToolbox & ";" & CType(pStep.GPItems(0), GPItemConfig).msName)
    End Sub

    <Fact>
    Public Sub EditsTheDescriptionAsRichText()
        Dim pStep As New StepInfo("Poles")
        pStep.Description = New DescriptionItem("Add the poles")
        Dim pNew As Object = EditorHost.Edit(pStep, "Description",
            Sub(ctl)
                Dim dlg As DescriptionEditorDlg = CType(ctl, DescriptionEditorDlg)
                ' The dialog opens with the RTF of the description, which was built from plain
                ' text.
                Assert.Contains("Add the poles", dlg.rtb.Rtf)
                dlg.rtb.Rtf = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Add the \b poles\b0\par}"
                dlg.btnOk.PerformClick()
            End Sub)

        pStep.Description = CType(pNew, DescriptionItem)
        ' DescriptionText gives the plain text, while Description keeps the RTF with its bold
        ' mark.
        Assert.Equal("Add the poles", pStep.Description.DescriptionText.Trim)
        Assert.Contains("\b poles", pStep.Description.Description)
    End Sub

    <Fact>
    Public Sub PreconditionsSelectAllClearAllOkAndCancel()
        ' This dialog is shown directly rather than through a property's editor.
        Dim dlg As New PreConditionEditorDlg
        Dim pChecks() As CheckBox = {dlg.chkCommands, dlg.chkEditSession, dlg.chkLayers, dlg.chkSelection}
        Assert.Equal(DialogResult.OK, EditorHost.ShowDialog(dlg, Sub(ctl)
                                                                     dlg.btnSelectAll.PerformClick()
                                                                     Assert.All(pChecks, Sub(c) Assert.True(c.Checked))
                                                                     dlg.btnClearAll.PerformClick()
                                                                     Assert.All(pChecks, Sub(c) Assert.False(c.Checked))
                                                                     dlg.chkLayers.Checked = True
                                                                     dlg.btnOk.PerformClick()
                                                                 End Sub))
        ' The dialog is not disposed, so the checkbox can still be read after OK has closed it.
        Assert.True(dlg.chkLayers.Checked)
        ' A fresh dialog is closed by its button captioned "Cancel".
        Assert.Equal(DialogResult.Cancel, EditorHost.ShowDialog(New PreConditionEditorDlg, Sub(ctl) EditorHost.ClickButton(ctl, "Cancel")))
    End Sub

End Class
