' Lets the user pick which layers of a data frame a step uses and edit each layer's visibility,
' selectability, table-of-contents highlight and snapping settings. Callers fill the data-frame
' list with AddDataFrameConfig, then pass the step's current layer info to
' InitializeStepLayerSelections. That info is kept as the original for the reset buttons, and its
' per-layer settings are loaded into a dictionary keyed by lower-cased layer name. Checking
' layers, selecting them into the property grid and the bulk Set button all edit that dictionary.
' Closing with OK builds the result from the checked layers, TAFormClosing is raised on every
' close, and GetSelectedStepLayerInfo hands the result out afterwards.
Imports Esri.Apf.Apps.TaskAssistantSDK.Common

Partial Public Class LayerItemEditorDlg
    ''' <summary>
    ''' Guards the Resize handler, since Resize can fire before Load has measured the label's
    ''' offset.
    ''' </summary>
    Private mbLoaded As Boolean = False
    ''' <summary>
    ''' Horizontal distance from the splitter to Label5, measured once at Load and reapplied
    ''' whenever the splitter or form moves.
    ''' </summary>
    Private mDiffX As Integer = 0
    ''' <summary>
    ''' Index of the data frame whose layers are currently listed; -1 means none yet, so the first
    ''' selection never prompts the user.
    ''' </summary>
    Private miPrevDataFrameSelIndex As Integer = -1
    ''' <summary>
    ''' Set around programmatic changes to the data-frame combo so its change handler neither
    ''' prompts nor repopulates.
    ''' </summary>
    Private mbBusyWithEvent As Boolean
    ''' <summary>
    ''' Per-layer settings keyed by the lower-cased layer name, so lookups ignore case; entries
    ''' persist across data-frame switches and are only dropped by Init.
    ''' </summary>
    Private mdictSelLayerInfo As System.Collections.Specialized.HybridDictionary
    ''' <summary>
    ''' Values must match the order of the items in cmbSetting, because Set casts the combo's
    ''' selected index straight to this enum.
    ''' </summary>
    Private Enum enumSetting
        eSettingVisibility = 0
        eSettingSelectability
        eSettingTOCHighlight
        ''' <summary>
        ''' Last value, so removing it from cmbSetting at Load leaves the other indexes still
        ''' matching.
        ''' </summary>
        eSettingAllSnapping
    End Enum
    Private mbUsingClassicSnapping As Boolean
    ''' <summary>
    ''' Step layer info given to InitializeStepLayerSelections, kept for Reset and Reset Layer.
    ''' </summary>
    Private mpOrigSelLayerInfo As StepLayerInfo
    ''' <summary>
    ''' Result built from the checked layers when the dialog closes with OK; stays Nothing
    ''' otherwise.
    ''' </summary>
    Private mpSelStepLayerInfo As StepLayerInfo
    Public Event TAFormClosing(ByVal sender As Object, ByVal e As LayerInfoEventArgs)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Init()

        'Init listview
        With Me.lvwLayers
            .Items.Clear()
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .Sorting = SortOrder.None
            ' The single column is as wide as the list view itself.
            .Columns.Add("Layer", .Width, HorizontalAlignment.Left)
            .CheckBoxes = True
            .MultiSelect = True
        End With

        Me.mbUsingClassicSnapping = False

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because Load removes the snapping setting based on it; it
    ''' also picks the attribute filter used by the property grid.
    ''' </summary>
    Public WriteOnly Property UsingClassicSnapping() As Boolean
        Set(ByVal Value As Boolean)
            mbUsingClassicSnapping = Value
        End Set
    End Property

    Private Sub LayerItemEditorDlg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If mbLoaded Then
            Label5.Left = (Splitter1.Left + mDiffX)
        End If
    End Sub

    Private Sub LayerItemEditorDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbLoaded = True
        btnResetLayer.Enabled = False
        ' Captures the designer layout offset so later splitter moves keep the label at the same
        ' distance.
        mDiffX = Label5.Left - Splitter1.Left
        ' Selecting the first frame raises the combo's change handler, which fills the layer list;
        ' no prompt appears because the previous index is still -1.
        If cmbDataFrame.Items.Count > 0 AndAlso cmbDataFrame.SelectedIndex < 0 Then
            cmbDataFrame.SelectedItem = cmbDataFrame.Items(0)
        End If
        chkSetAll.Checked = False
        ' Called directly because setting Checked to its current value raises no event, and the
        ' bulk-set controls must start disabled.
        chkSetAll_CheckedChanged(Nothing, Nothing)
        cmbLayers.SelectedIndex = 0
        cmbSetting.SelectedIndex = 0
        cmbValue.SelectedIndex = 0
        If Not mbUsingClassicSnapping Then
            ' Without classic snapping the "all snapping" setting is not offered.
            cmbSetting.Items.RemoveAt(enumSetting.eSettingAllSnapping)
        End If
    End Sub

    Private Sub Splitter1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        Label5.Left = e.SplitX + mDiffX
    End Sub

    Private Sub LayerItemEditorDlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' Only an OK close captures the checked layers; a cancel leaves the previous result,
            ' which is Nothing unless an earlier OK close preserved one.
            PreserveSelectedInfo()
        End If
        'Fire the event back even if canceled
        OnTAFormClosing(New LayerInfoEventArgs(mpSelStepLayerInfo))

    End Sub

    Private Sub gridLayers_SelectedObjectsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridLayers.SelectedObjectsChanged
        ' Reset Layer is only usable while the grid shows a layer.
        btnResetLayer.Enabled = (gridLayers.SelectedObject Is Nothing = False)
    End Sub

    Private Sub gridLayers_SelectedGridItemChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles gridLayers.SelectedGridItemChanged
        btnResetLayer.Enabled = (gridLayers.SelectedObject Is Nothing = False)
    End Sub

    Private Sub chkSetAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSetAll.CheckedChanged
        UpdateSetAllControls(chkSetAll.Checked)
    End Sub

    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click, btnClearAll.Click, btnCancel.Click, btnSet.Click, btnResetLayer.Click, btnOk.Click

        Dim btn As Button = sender
        Dim oLayerInfo As LayerInfo = Nothing
        Dim search As String
        Dim i As Integer
        Dim orig As LayerInfo
        Dim itemIn As LayerInfo
        Dim liItem As ListViewItem
        Dim sLayerName As String
        Dim bInSelection As Boolean
        Dim sli As StepLayerInfo

        ' Reset discards all edits and restores the selection originally passed in.
        If btn Is btnReset Then
            'Set back to original
            If cmbDataFrame.Items.Count > 0 Then
                ' Switching to the first frame happens before unchecking, so if the index changes
                ' while layers are checked the switch prompt appears, and answering No keeps the
                ' previous frame.
                cmbDataFrame.SelectedIndex = 0
            End If
            'Uncheck all checked layers
            If lvwLayers.Items.Count > 0 Then
                If lvwLayers.CheckedItems.Count > 0 Then
                    For Each i In lvwLayers.CheckedIndices
                        lvwLayers.Items(i).Checked = False
                    Next
                End If
            End If

            gridLayers.SelectedObject = Nothing

            ' Saved before Init, which clears both the original and the dictionary.
            sli = mpOrigSelLayerInfo
            Init()

            ' Rebuilds the dictionary and check marks from the saved original; with no original
            ' the list simply stays unchecked.
            InitializeStepLayerSelections(sli)

            Me.Invalidate()

        ElseIf btn Is btnResetLayer Then

            oLayerInfo = gridLayers.SelectedObject

            ' Looks up the grid's layer in the original selection by case-insensitive name.
            search = oLayerInfo.Name
            itemIn = Nothing
            ' Without an original selection (none was given) every layer is absent from it.
            If mpOrigSelLayerInfo IsNot Nothing Then
                For Each orig In mpOrigSelLayerInfo.GetItemInfo()
                    If orig.Name.ToLower.CompareTo(search.ToLower) = 0 Then
                        itemIn = orig
                        Exit For
                    End If
                Next
            End If

            If itemIn Is Nothing = False Then
                ' A layer from the original gets all its step settings copied back.
                oLayerInfo.CopyStepInfo(itemIn)
            Else
                ' A layer not in the original only has its snapping and TOC fields reset; its
                ' other settings stay as edited.
                oLayerInfo.AllSnapping = StepInfo.enumChangeState.Unchanged
                oLayerInfo.AllTOC = StepInfo.enumChangeState.Unchanged
            End If

            ' Refreshes the property grid so it shows the restored values.
            lvwLayers_SelectedIndexChanged(Me, System.EventArgs.Empty)

        ElseIf btn Is btnClearAll Then
            'Set back to original
            If cmbDataFrame.Items.Count > 0 Then
                cmbDataFrame.SelectedIndex = 0
            End If
            'Uncheck all layers and reset their settings
            For i = 0 To lvwLayers.Items.Count - 1
                liItem = lvwLayers.Items(i)
                sLayerName = liItem.Text
                liItem.Checked = False
                If Not mdictSelLayerInfo.Contains(sLayerName.ToLower) Then
                    oLayerInfo = New LayerInfo(sLayerName)
                    mdictSelLayerInfo.Add(sLayerName.ToLower, oLayerInfo)
                Else
                    oLayerInfo = mdictSelLayerInfo(sLayerName.ToLower)
                End If

                'Only reset fields
                oLayerInfo.AllTOC = StepInfo.enumChangeState.Unchanged
                oLayerInfo.AllSnapping = StepInfo.enumChangeState.Unchanged
            Next i

            gridLayers.SelectedObject = Nothing
            lvwLayers.SelectedItems.Clear()

            Me.Invalidate()

        ElseIf btn Is btnSet Then

            For i = 0 To lvwLayers.Items.Count - 1
                liItem = lvwLayers.Items(i)
                bInSelection = False
                ' Layer scope index 0 means only the selected rows; any other index applies the
                ' setting to every listed layer.
                If cmbLayers.SelectedIndex = 0 Then
                    'All selected layers
                    bInSelection = liItem.Selected
                Else
                    bInSelection = True
                End If
                If bInSelection Then
                    sLayerName = liItem.Text
                    ' Each layer that receives a setting is also checked so it ends up in the
                    ' result.
                    liItem.Checked = True
                    'Apply settings to selected layers
                    If Not mdictSelLayerInfo.Contains(sLayerName.ToLower) Then
                        oLayerInfo = New LayerInfo(sLayerName)
                        mdictSelLayerInfo.Add(sLayerName.ToLower, oLayerInfo)
                    Else
                        oLayerInfo = mdictSelLayerInfo(sLayerName.ToLower)
                    End If

                    Dim iSetting As enumSetting = cmbSetting.SelectedIndex

                    Select Case iSetting
                        Case enumSetting.eSettingAllSnapping
                            ' The value combo's index is stored as is, so its items must be in the
                            ' same order as the values of these properties.
                            oLayerInfo.AllSnapping = cmbValue.SelectedIndex
                        Case enumSetting.eSettingSelectability
                            oLayerInfo.Selectable = cmbValue.SelectedIndex
                        Case enumSetting.eSettingTOCHighlight
                            oLayerInfo.TOCHighlight = cmbValue.SelectedIndex
                        Case enumSetting.eSettingVisibility
                            oLayerInfo.Visibility = cmbValue.SelectedIndex
                    End Select
                End If
            Next i

            ' Refreshes the grid so it shows the newly applied value.
            lvwLayers_SelectedIndexChanged(Me, System.EventArgs.Empty)

        ElseIf btn Is btnOk Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' Close raises Closing, which preserves the selection because DialogResult is already
            ' OK.
            Me.Close()

        ElseIf btn Is btnCancel Then

            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()

        End If

    End Sub

    Protected Sub OnTAFormClosing(ByVal e As LayerInfoEventArgs)
        RaiseEvent TAFormClosing(Me, e)
    End Sub

    ''' <summary>
    ''' Appends the given frames to the combo; an empty list leaves it untouched.
    ''' </summary>
    Public Sub AddDataFrameConfig(ByVal dfcList As IList)
        If dfcList.Count = 0 Then
            Exit Sub
        End If

        Dim arList As New ArrayList(dfcList)

        cmbDataFrame.Items.AddRange(arList.ToArray)

    End Sub

    ''' <summary>
    ''' Selects the step's data frame, lists its layers, loads the step's per-layer settings and
    ''' checks the step's layers; Nothing is ignored.
    ''' </summary>
    Public Sub InitializeStepLayerSelections(ByVal sli As StepLayerInfo)
        If sli Is Nothing = True Then
            Exit Sub
        End If

        Dim dfc As DataFrameConfig = Nothing
        Dim bFound As Boolean = False
        For Each dfc In cmbDataFrame.Items
            ' Frames are matched by name, ignoring case.
            If dfc.DataFrameName.ToLower.CompareTo(sli.DataFrameName.ToLower) = 0 Then
                bFound = True
                Exit For
            End If
        Next
        If Not bFound Then
            ' A named frame not yet in the list is added so the step can still be edited.
            If sli.DataFrameName.Length > 0 Then
                'Add the data frame
                dfc = New DataFrameConfig(sli.DataFrameName)
                cmbDataFrame.Items.Add(dfc)
            Else
                'Use default data frame
                dfc = cmbDataFrame.Items(0)
            End If
        End If

        'Setting this property expects a DataFrameConfig
        mbBusyWithEvent = True
        ' Selection is made with the change handler muted, so no prompt appears and the layers are
        ' listed explicitly on the next line.
        cmbDataFrame.SelectedItem = dfc
        'Manually trigger a refresh of the layers in the listview
        PopulateLayerListWithLayers()
        mbBusyWithEvent = False

        ' If the frame supplied no layers, as with a newly added frame, the step's own layer names
        ' fill the list.
        Dim bItemsAdded As Boolean = (lvwLayers.Items.Count > 0)
        'Store the selinfo also
        For Each itemIn As LayerInfo In sli.GetItemInfo
            If Not bItemsAdded Then
                lvwLayers.Items.Add(New ListViewItem(itemIn.Name))
            End If
            ' Settings already in the dictionary take precedence over the step's.
            If Not mdictSelLayerInfo.Contains(itemIn.Name.ToLower) Then
                mdictSelLayerInfo.Add(itemIn.Name.ToLower, New LayerInfo(itemIn))
            End If
        Next

        Dim i As Integer
        Dim liItem As ListViewItem
        For i = 0 To lvwLayers.Items.Count - 1
            liItem = lvwLayers.Items(i)
            'Check the items based on the stepinfo
            If sli.ContainsLayerName(liItem.Text) Then
                liItem.Checked = True
            End If
        Next i

        'Set original
        mpOrigSelLayerInfo = sli.Clone
    End Sub

    ''' <summary>
    ''' Returns a Clone of the OK result, or Nothing when none was preserved.
    ''' </summary>
    Public Function GetSelectedStepLayerInfo() As StepLayerInfo
        If mpSelStepLayerInfo Is Nothing = False Then
            Return mpSelStepLayerInfo.Clone
        Else
            Return Nothing
        End If
    End Function

    Protected Sub PreserveSelectedInfo()
        ' The data frame name comes from the selected item's ToString.
        mpSelStepLayerInfo = New StepLayerInfo(cmbDataFrame.SelectedItem.ToString)
        ' Only checked layers go into the result; edits of unchecked layers are dropped, and
        ' checked layers never edited get a default LayerInfo.
        For Each liItem As ListViewItem In lvwLayers.CheckedItems
            Dim oLayerInfo As LayerInfo
            If mdictSelLayerInfo.Contains(liItem.Text.ToLower) Then
                oLayerInfo = mdictSelLayerInfo(liItem.Text.ToLower)
            Else
                oLayerInfo = New LayerInfo(liItem.Text)
            End If

            mpSelStepLayerInfo.AddItem(oLayerInfo)
        Next liItem
    End Sub

    Private Sub cmbDataFrame_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDataFrame.SelectedValueChanged

        If mbBusyWithEvent Then
            Exit Sub
        End If
        'If there are checked layers, ask before switching
        If miPrevDataFrameSelIndex > -1 Then
            If lvwLayers.CheckedItems.Count > 0 Then
                Dim eRes As MsgBoxResult = MsgBox(My.Resources.sLayerEditorSwitchDataFrame, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, My.Resources.sLayerEditorSwitchDataFrameCaption)
                ' Any answer other than Yes restores the previous frame, with the handler muted so
                ' it does not run again.
                If eRes <> MsgBoxResult.Yes Then
                    'Reset to previous selection
                    mbBusyWithEvent = True
                    cmbDataFrame.SelectedIndex = miPrevDataFrameSelIndex
                    mbBusyWithEvent = False
                    cmbDataFrame.Invalidate()
                    Exit Sub
                End If
            End If
        End If

        ' After a switch the check marks are gone, but dictionary settings for same-named layers
        ' carry over.
        PopulateLayerListWithLayers()

    End Sub

    Private Sub lvwLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwLayers.SelectedIndexChanged
        If lvwLayers.SelectedItems Is Nothing Then
            Exit Sub
        End If

        If lvwLayers.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim liItem As ListViewItem
        Dim attributes As System.ComponentModel.AttributeCollection

        If mbUsingClassicSnapping Then
            Dim arrAttributes() As System.Attribute = {New ClassicSnappingAttribute()}
            attributes = New System.ComponentModel.AttributeCollection(arrAttributes)
        Else
            Dim arrAttributes() As System.Attribute = {New AlwaysVisibleAttribute()}
            attributes = New System.ComponentModel.AttributeCollection(arrAttributes)
        End If

        ' With several rows selected, the grid keeps showing its current layer, re-fetched from
        ' the dictionary by lower-cased name; clearing SelectedObject first makes the grid rebuild
        ' with the new attribute filter.
        If lvwLayers.SelectedItems.Count > 1 Then
            'Multi selecting
            Dim oLayerInfo As LayerInfo = gridLayers.SelectedObject
            gridLayers.SelectedObject = Nothing
            gridLayers.BrowsableAttributes = attributes
            gridLayers.SelectedObject = mdictSelLayerInfo(oLayerInfo.Name.ToLower)
        Else
            'Single layer selecting
            liItem = lvwLayers.SelectedItems(0)
            Dim sLayerName As String = liItem.Text
            'Check the selected layer
            liItem.Checked = True
            'Display its info
            Dim oLayerInfo As LayerInfo
            ' A layer is given a dictionary entry the first time it is shown.
            If Not mdictSelLayerInfo.Contains(sLayerName.ToLower) Then
                oLayerInfo = New LayerInfo(sLayerName)
                mdictSelLayerInfo.Add(sLayerName.ToLower, oLayerInfo)
            Else
                oLayerInfo = mdictSelLayerInfo(sLayerName.ToLower)
            End If

            ' The grid shows only properties marked with the chosen attribute, which hides or
            ' shows the classic snapping fields.
            gridLayers.BrowsableAttributes = attributes
            gridLayers.SelectedObject = oLayerInfo
            gridLayers.Refresh()
        End If
    End Sub

    Private Sub LayerItemEditorDlg_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Draw a separator line under the panel
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Gray, 1)

        Dim x As Integer
        Dim y As Integer
        ' The line is inset by the left dock padding, but by at least 5 pixels, on both ends; with
        ' padding 8 on a 400-pixel-wide client area it runs from 8 to 392.
        If 5 > MyBase.DockPadding.Left Then
            x = 5
        Else
            x = MyBase.DockPadding.Left
        End If
        y = Panel1.Top + Panel1.Height
        e.Graphics.DrawLine(pen, x, y, MyBase.ClientRectangle.Width - x, y)

        pen.Dispose()
        pen = Nothing

        ' A white line one pixel below the gray one gives an etched separator.
        pen = New System.Drawing.Pen(System.Drawing.Color.White, 1)
        e.Graphics.DrawLine(pen, x, y + 1, MyBase.ClientRectangle.Width - x, y + 1)

        pen.Dispose()
        pen = Nothing

    End Sub

    Private Sub PopulateLayerListWithLayers()
        ' Requires the selected item to be a DataFrameConfig.
        Dim dfc As DataFrameConfig = cmbDataFrame.SelectedItem
        'Clear listview
        lvwLayers.Items.Clear()
        Dim item As LayerItemConfig
        For Each item In dfc.Layers
            Dim liItem As New ListViewItem(item.LayerName)
            lvwLayers.Items.Add(liItem)
        Next
        ' Recorded after listing, so the switch handler can revert to this frame.
        miPrevDataFrameSelIndex = cmbDataFrame.SelectedIndex
        lvwLayers.Invalidate()
    End Sub

    ''' <summary>
    ''' Clears all edits and the original and result, and resets the frame index so the next
    ''' selection does not prompt; used by the constructor and by Reset.
    ''' </summary>
    Private Sub Init()
        If mdictSelLayerInfo Is Nothing = False Then
            mdictSelLayerInfo.Clear()
            mdictSelLayerInfo = Nothing
        End If

        'Create the data structures
        mdictSelLayerInfo = New System.Collections.Specialized.HybridDictionary()

        mpOrigSelLayerInfo = Nothing
        mpSelStepLayerInfo = Nothing

        'Reset state variables
        miPrevDataFrameSelIndex = -1
    End Sub

    ''' <summary>
    ''' The bulk-set controls are usable only while Set All is checked.
    ''' </summary>
    Private Sub UpdateSetAllControls(ByVal bValue As Boolean)
        cmbLayers.Enabled = bValue
        cmbSetting.Enabled = bValue
        cmbValue.Enabled = bValue
        btnSet.Enabled = bValue
    End Sub

End Class
