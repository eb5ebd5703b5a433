' A dialog for building an ordered list of geoprocessing item configs, picked from toolbox configs
' that the caller supplies. Callers fill the toolbox dictionary with AddGPItem or AddGPItems, and
' can seed the list view with AddGPItemsPreSelected, before showing the form, because Load builds
' the toolbox list from that dictionary. Choosing a toolbox fills the tree with its items, nested
' under category folders. A double-click appends an item to the list view, where buttons reorder,
' delete or reset it. On closing, the list view's tags become the result, which is raised through
' TAFormClosing, and the chosen toolbox name is stored in the registry for the next load.
Imports Esri.Apf.Common
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports Esri.Apf.Windows

Public Class GPItemEditorDlg
    Inherits BaseForm


#Region "Class and Instance Data"

    'Indexes of the images in the image list
    Dim IMG_TOOLBOX As Integer = 3
    ''' <summary>
    ''' IMG_TOOLSET marks the category folder nodes made by FindOrCreateParent; IMG_TOOL to
    ''' IMG_CUSTOM are picked per tool type, and a type outside those four leaves the node's default
    ''' ImageIndex.
    ''' </summary>
    Dim IMG_TOOLSET As Integer = 4
    Dim IMG_TOOL As Integer = 5
    Dim IMG_MODEL As Integer = 6
    Dim IMG_SCRIPT As Integer = 7
    Dim IMG_CUSTOM As Integer = 8

    'Dictionary of Toolbox(ES)
    Private mdictGPItems As Specialized.HybridDictionary
    'Array containing the selected GPItems
    Private marrSelectedGPItems As ArrayList
    'Array containing items "selected" before the dialog is displayed
    Private marrOrigSelectedGPItems As ArrayList

    'Flag indicating editing was cancelled
    Private mbCancelled As Boolean = False

    ''' <summary>
    ''' Created and opened once in the constructor; it holds the last selected toolbox name under
    ''' msTbxNameValue.
    ''' </summary>
    Private mpRegHelper As RegistryHelper
    Private ReadOnly msRegistryKeyName As String = StepInfoGlobal.DEFREGISTRYKEY & "\GPItemEditor"

    ''' <summary>
    ''' mDiffX is the horizontal gap between Label2 and Splitter1, measured in Load. mbLoaded keeps
    ''' Resize from using that gap before Load has measured it.
    ''' </summary>
    Private mDiffX As Integer = 0
    Private mbLoaded As Boolean = False
    Private ReadOnly msTbxNameValue As String = "LastToolbox"

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised from the Closing handler. When the dialog is cancelled, the list is empty and the
    ''' flag is True.
    ''' </summary>
    Public Event TAFormClosing(ByVal sender As Object, ByVal e As GPItemEventArgs)

    Protected Sub OnTAFormClosing(ByVal e As GPItemEventArgs)
        RaiseEvent TAFormClosing(Me, e)
    End Sub

#End Region

#Region "Form Event Handlers"

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mdictGPItems = New Specialized.HybridDictionary
        marrSelectedGPItems = Nothing
        marrOrigSelectedGPItems = Nothing

        btnDescription.Enabled = False

        btnDown.Enabled = False
        btnUp.Enabled = False
        btnDelete.Enabled = False

        With lvwGPItems
            .Items.Clear()
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .Sorting = SortOrder.None
            ' Each column is a third of the list width, and the last is 20 pixels narrower; a
            ' width of 600 gives 200, 200 and 180.
            .Columns.Add(My.Resources.sGPEditorColumnTitle1, CInt(.Width / 3), HorizontalAlignment.Left)
            .Columns.Add(My.Resources.sGPEditorColumnTitle2, CInt(.Width / 3), HorizontalAlignment.Left)
            .Columns.Add(My.Resources.sGPEditorColumnTitle3, CInt(.Width / 3) - 20, HorizontalAlignment.Left)
        End With

        ' The field is always Nothing at this point, so each dialog gets its own opened helper.
        If mpRegHelper Is Nothing Then
            mpRegHelper = New RegistryHelper(msRegistryKeyName)
            mpRegHelper.Open(True, True)
        End If

    End Sub

    ''' <summary>
    ''' The stored name is trimmed and lowercased, because RefreshLists matches it against each
    ''' toolbox name that it trims and lowercases the same way.
    ''' </summary>
    Private Sub GPItemEditorDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbLoaded = True
        edtItemShow.Text = ""
        Dim sSelTbx As String = ""
        'if in registry, use it!
        If mpRegHelper.IsInitialized AndAlso mpRegHelper.HasValue(msTbxNameValue) Then
            sSelTbx = CType(mpRegHelper.GetValue(msTbxNameValue), String)
            sSelTbx = sSelTbx.Trim.ToLower
            Log("Read category '" + sSelTbx + "' from registry")
        End If
        ' With an empty filter every toolbox is listed, and the stored one is preselected when it
        ' is found.
        RefreshLists(edtItemShow.Text, sSelTbx)
        mbCancelled = False
        ' Measured after layout so that later splitter moves and resizes keep Label2 at the same
        ' offset.
        mDiffX = Label2.Left - Splitter1.Left
    End Sub

    ''' <summary>
    ''' Saving happens on every close, Ok or not, so the next Load reopens the same toolbox.
    ''' </summary>
    Private Sub GPItemEditorDlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'save the selected toolbox

        If lstToolboxes.SelectedItem IsNot Nothing Then
            Dim gpTbx As GPItemToolboxConfig = CType(lstToolboxes.SelectedItem, GPItemToolboxConfig)
            Log("Selected toolbox is: '" + gpTbx.ToolBox + "'")
            If mpRegHelper.IsInitialized Then
                Log("Saving category name to registry...")
                mpRegHelper.SetValue(msTbxNameValue, gpTbx.ToolBox)
            End If
        End If

        ' Once this is non-Nothing, GetGPItemsSelected returns this snapshot instead of reading
        ' the live list view.
        marrSelectedGPItems = New ArrayList

        ' Closing other than by Ok (Cancel, or the window's close button) counts as cancelled.
        mbCancelled = (Me.DialogResult <> DialogResult.OK)
        ' Tags are collected in their displayed order, so the Up and Down moves decide the order
        ' of the result.
        If mbCancelled = False Then

            Dim lvwItem As ListViewItem
            For Each lvwItem In lvwGPItems.Items
                marrSelectedGPItems.Add(lvwItem.Tag)
            Next lvwItem
        End If

        OnTAFormClosing(New GPItemEventArgs(marrSelectedGPItems, mbCancelled))
    End Sub

    ''' <summary>
    ''' Keeps Label2 at the same offset from the splitter while it is dragged.
    ''' </summary>
    Private Sub Splitter1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        Label2.Left = e.SplitX + mDiffX
    End Sub

    Private Sub GPItemEditorDlg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If mbLoaded Then
            Label2.Left = Splitter1.Left + mDiffX
        End If
    End Sub

#End Region

#Region "Event Handlers for Form Buttons (and friends)"

    ''' <summary>
    ''' One handler serves every button. The first selected list item and its index are read once,
    ''' and selIndex stays -1 when nothing is selected.
    ''' </summary>
    Private Sub btnForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDescription.Click, btnOk.Click, btnCancel.Click, btnReset.Click, btnUp.Click, btnDown.Click, btnDelete.Click

        Dim editBtn As Button = CType(sender, Button)

        Dim selIndex As Integer = -1
        Dim selItem As ListViewItem = Nothing
        If lvwGPItems.SelectedItems.Count > 0 Then
            selItem = lvwGPItems.SelectedItems(0)
            selIndex = selItem.Index
        End If


        If editBtn Is btnDelete Then

            If Not selItem Is Nothing Then
                lvwGPItems.Items.RemoveAt(selItem.Index)
                lvwGPItems.Invalidate()
            End If

        ElseIf editBtn Is btnUp Then

            ' Moves the item up one place by removing and reinserting it. Example: with A, B, C
            ' and C selected (index 2), the result is A, C, B. The first item cannot move up.
            If selIndex > 0 And lvwGPItems.Items.Count >= 2 Then
                lvwGPItems.Items.RemoveAt(selIndex)
                lvwGPItems.Items.Insert(selIndex - 1, selItem)
                lvwGPItems.Invalidate()
            End If

        ElseIf editBtn Is btnDown Then

            ' The mirror of Up: with A, B, C and B selected (index 1), the result is A, C, B. The
            ' last index fails the first test.
            If selIndex < (lvwGPItems.Items.Count - 1) And lvwGPItems.Items.Count >= 2 Then
                lvwGPItems.Items.RemoveAt(selIndex)
                lvwGPItems.Items.Insert(selIndex + 1, selItem)
                lvwGPItems.Invalidate()
            End If

        ElseIf editBtn Is btnDescription Then

            'XOFF pops up so that the popup's right edge lines up with the button's right edge
            Dim iXOff As Integer
            ' Example: with the button at Left 400 and Width 75, iXOff is 400 - (300 - 75) = 175.
            ' The popup then spans 175 to 475, which ends where the button ends.
            Dim popupWidth As Integer = 300
            iXOff = btnDescription.Left - (popupWidth - btnDescription.Width)

            'YOFF pops up below button
            Dim pOff As New Point(iXOff, btnDescription.Top + btnDescription.Height + 1)

            ' The button is only enabled while the selected tree node has a Tag (see AfterSelect),
            ' so this cast reads a tool node and never a category folder.
            ShowPopup(CType(tvwTools.SelectedNode.Tag, GPItemConfig).msDescription, pOff, btnDescription.Text)

        ElseIf editBtn Is btnReset Then

            ' Reset rebuilds the list view from the pre-selected items in the order they were
            ' added, and drops every later edit.
            ClearSelectedItems()
            If marrOrigSelectedGPItems Is Nothing Then
                marrOrigSelectedGPItems = New ArrayList()
            End If

            Dim gpItem As Object
            For Each gpItem In marrOrigSelectedGPItems
                MakeAndAddListViewItem(CType(gpItem, GPItemConfig))
            Next gpItem
            lvwGPItems.Invalidate()

        ElseIf editBtn Is btnOk Then

            ' DialogResult is set before Close because the Closing handler derives mbCancelled
            ' from it.
            Me.DialogResult = DialogResult.OK
            mbCancelled = False
            Me.Close()

        ElseIf editBtn Is btnCancel Then

            mbCancelled = True
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        End If

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each element must be a GPItemToolboxConfig, or the cast throws.
    ''' </summary>
    Public Sub AddGPItems(ByVal listToolboxes As IList)

        Dim tbxItem As Object
        For Each tbxItem In listToolboxes
            AddGPItem(CType(tbxItem, GPItemToolboxConfig))
        Next tbxItem

    End Sub

    Public Sub AddGPItem(ByVal configToolboxItem As GPItemToolboxConfig)
        ' The toolbox name is the key. HybridDictionary.Add throws on a duplicate key, and by
        ' default keys are compared case-sensitively.
        mdictGPItems.Add(configToolboxItem.ToolBox, configToolboxItem)
    End Sub

    ''' <summary>
    ''' Calls accumulate: each item is recorded for Reset and also shown at once in the list view.
    ''' </summary>
    Public Sub AddGPItemsPreSelected(ByVal listGPItems As IList)
        Dim gpItem As Object
        For Each gpItem In listGPItems
            AddGPItemPreSelected(CType(gpItem, GPItemConfig))
        Next gpItem
    End Sub

    Private Sub AddGPItemPreSelected(ByVal gpItem As GPItemConfig)
        If marrOrigSelectedGPItems Is Nothing Then
            marrOrigSelectedGPItems = New ArrayList()
        End If
        marrOrigSelectedGPItems.Add(gpItem)
        MakeAndAddListViewItem(gpItem)
    End Sub

    ''' <summary>
    ''' Before the dialog closes, this reads the live list view. After Closing it returns that
    ''' handler's snapshot, which is empty if the dialog was cancelled.
    ''' </summary>
    Public Function GetGPItemsSelected() As IList
        If marrSelectedGPItems Is Nothing Then
            Dim listItems As New ArrayList
            Dim lvwItem As ListViewItem
            For Each lvwItem In lvwGPItems.Items
                listItems.Add(lvwItem.Tag)
            Next lvwItem
            Return listItems
        Else
            Return marrSelectedGPItems
        End If
    End Function

    ''' <summary>
    ''' The three columns are display name, toolbox and category. The Tag keeps the config object so
    ''' that the results return configs rather than text.
    ''' </summary>
    Private Function MakeAndAddListViewItem(ByVal gpItemInfo As GPItemConfig) As ListViewItem
        Dim itemToAdd As New ListViewItem(gpItemInfo.msDisplayName)
        itemToAdd.SubItems.Add(gpItemInfo.msToolbox)
        itemToAdd.SubItems.Add(gpItemInfo.msCategory)
        itemToAdd.Tag = gpItemInfo
        lvwGPItems.Items.Add(itemToAdd)
        Return itemToAdd
    End Function

    ''' <summary>
    ''' Rebuilds the tree for the chosen toolbox from scratch, keeping only items whose display name
    ''' contains the filter text, compared case-insensitively.
    ''' </summary>
    Private Sub lstToolboxes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstToolboxes.SelectedIndexChanged
        Dim gpTbx As GPItemToolboxConfig = CType(lstToolboxes.SelectedItem, GPItemToolboxConfig)
        tvwTools.Nodes.Clear()
        ' Clearing raises no AfterSelect, so the Description button is disabled here.
        btnDescription.Enabled = False
        If gpTbx Is Nothing Then
            Return
        End If
        Dim gp As GPItemConfig
        Dim parentNode As TreeNode
        Dim node As TreeNode

        Dim bIncl As Boolean
        For Each gp In gpTbx.GPItems()
            bIncl = False
            ' An empty filter includes every item.
            If edtItemShow.Text.Length > 0 Then
                If gp.msDisplayName.ToLower.Contains(edtItemShow.Text.ToLower) Then
                    bIncl = True
                End If
            Else
                bIncl = True
            End If
            If bIncl = True Then
                node = New TreeNode(gp.msDisplayName)
                node.Tag = gp

                Select Case gp.mToolType
                    Case GPItemConfig.GPToolType.GPFunctionTool
                        node.ImageIndex = IMG_TOOL
                    Case GPItemConfig.GPToolType.GPModelTool
                        node.ImageIndex = IMG_MODEL
                    Case GPItemConfig.GPToolType.GPScriptTool
                        node.ImageIndex = IMG_SCRIPT
                    Case GPItemConfig.GPToolType.GPCustomTool
                        node.ImageIndex = IMG_CUSTOM
                End Select
                ' Using the same index for the selected image keeps the icon unchanged on
                ' selection.
                node.SelectedImageIndex = node.ImageIndex
                ' An empty category returns Nothing, so such items sit at the top level of the
                ' tree.
                parentNode = FindOrCreateParent(gp.msCategory, tvwTools.Nodes)
                If parentNode Is Nothing Then
                    tvwTools.Nodes.Add(node)
                Else
                    parentNode.Nodes.Add(node)
                End If
            End If
        Next gp
        ' Sorting is switched on after all nodes are added, which sorts the whole tree, folders
        ' included.
        tvwTools.Sorted = True
    End Sub

    ''' <summary>
    ''' A plain name is found in collNodes or created there. A backslash path is walked one segment
    ''' at a time, each level searched inside the node returned for the level before. Example:
    ''' "Analysis\Overlay" finds or creates "Analysis" at the top, then "Overlay" beneath it, and
    ''' returns the "Overlay" node.
    ''' </summary>
    Private Function FindOrCreateParent(ByVal sCategory As String, ByVal collNodes As TreeNodeCollection) As TreeNode
        If sCategory.Length = 0 Then
            Return Nothing
        End If
        Dim foundNode As TreeNode = Nothing
        Dim node As TreeNode
        If sCategory.IndexOf("\") < 0 Then
            'look for node with this category name
            For Each node In collNodes
                ' Names are matched case-insensitively, so "overlay" and "Overlay" share one
                ' folder.
                If node.Text.ToLower.CompareTo(sCategory.ToLower) = 0 Then
                    Return node
                End If
            Next node
            'we did not find a node with this name, so create it
            foundNode = New TreeNode(sCategory)
            ' A Nothing Tag marks a folder; AfterSelect and DoubleClick use it to tell folders
            ' from tools.
            foundNode.Tag = Nothing
            foundNode.ImageIndex = IMG_TOOLSET
            foundNode.SelectedImageIndex = foundNode.ImageIndex
            collNodes.Add(foundNode)
            Return foundNode
        End If

        Dim sNodeNames() As String = sCategory.Split("\".ToCharArray())
        Dim i As Integer
        For i = 0 To sNodeNames.Length - 1
            foundNode = FindOrCreateParent(sNodeNames(i), collNodes)
            collNodes = foundNode.Nodes
        Next i

        Return foundNode

    End Function

    ''' <summary>
    ''' The Description button is enabled only for a selected tool node, never for a folder or when
    ''' no node is selected.
    ''' </summary>
    Private Sub tvwTools_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwTools.AfterSelect
        If tvwTools.SelectedNode Is Nothing Then
            btnDescription.Enabled = False
        Else
            If tvwTools.SelectedNode.Tag Is Nothing Then
                btnDescription.Enabled = False
            Else
                btnDescription.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Folders and empty selections are ignored. No duplicate check is made, so the same tool can
    ''' be added more than once.
    ''' </summary>
    Private Sub tvwTools_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwTools.DoubleClick
        If tvwTools.SelectedNode Is Nothing Then
            Return
        End If
        If tvwTools.SelectedNode.Tag Is Nothing Then
            Return
        End If

        Dim lvwItem As ListViewItem

        lvwItem = MakeAndAddListViewItem(CType(tvwTools.SelectedNode.Tag, GPItemConfig))
        ' The new item becomes the only selection, which enables Up, Down and Delete for it.
        ListViewClearSelect()
        lvwItem.Selected = True
    End Sub

    ''' <summary>
    ''' Clicking an item makes it the only selection. A click on empty space leaves the current
    ''' selection as it is.
    ''' </summary>
    Private Sub lvwGPItems_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwGPItems.MouseDown
        Dim lvwItem As ListViewItem
        lvwItem = lvwGPItems.GetItemAt(e.X, e.Y)
        If lvwItem IsNot Nothing Then
            ListViewClearSelect()
            lvwItem.Selected = True
        End If
    End Sub

    Private Sub lvwGPItems_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwGPItems.ColumnClick
    End Sub

    ''' <summary>
    ''' All three buttons depend only on whether something is selected; the position checks happen
    ''' in btnForm_Click.
    ''' </summary>
    Private Sub lvwGPItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwGPItems.SelectedIndexChanged
        btnDown.Enabled = lvwGPItems.SelectedIndices.Count > 0
        btnUp.Enabled = lvwGPItems.SelectedIndices.Count > 0
        btnDelete.Enabled = lvwGPItems.SelectedIndices.Count > 0
    End Sub

    ''' <summary>
    ''' Empties only the list view; the pre-selected items kept for Reset stay.
    ''' </summary>
    Public Sub ClearSelectedItems()
        lvwGPItems.Items.Clear()
    End Sub

    ''' <summary>
    ''' Drops all toolbox configs and empties the three controls. The pre-selected items for Reset
    ''' are kept.
    ''' </summary>
    Public Sub Clear()
        mdictGPItems.Clear()
        mdictGPItems = Nothing
        mdictGPItems = New Specialized.HybridDictionary
        lvwGPItems.Items.Clear()
        lstToolboxes.Items.Clear()
        tvwTools.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Deselects every list item, so that the caller can then select just one.
    ''' </summary>
    Private Sub ListViewClearSelect()
        Dim lvwItem As ListViewItem
        Dim lvwItemsSeleced As ListView.SelectedListViewItemCollection = lvwGPItems.SelectedItems

        For Each lvwItem In lvwItemsSeleced
            lvwItem.Selected = False
        Next lvwItem
    End Sub

    ''' <summary>
    ''' Lists only the toolboxes that have an item matching sText, or all of them when sText is
    ''' empty. It then reselects the one named sSelTbx, which must already be trimmed and
    ''' lowercased, or else the first one. Setting SelectedIndex raises SelectedIndexChanged, and
    ''' that rebuilds the tree with the current filter.
    ''' </summary>
    Private Sub RefreshLists(ByVal sText As String, ByVal sSelTbx As String)
        lstToolboxes.Items.Clear()
        tvwTools.Nodes.Clear()
        btnDescription.Enabled = False
        Dim de As DictionaryEntry
        Dim gpTbx As GPItemToolboxConfig = Nothing
        For Each de In mdictGPItems
            gpTbx = CType(de.Value, GPItemToolboxConfig)
            If sText.Length > 0 Then
                If gpTbx.ContainsItemsWithText(sText) Then
                    lstToolboxes.Items.Add(gpTbx)
                End If
            Else
                lstToolboxes.Items.Add(gpTbx)
            End If
        Next de
        If lstToolboxes.Items.Count > 0 Then
            ' Sorting is set before the name search, so the index i counts positions in sorted
            ' order.
            lstToolboxes.Sorted = True
            If sSelTbx.Length > 0 Then
                Dim i As Integer
                i = 0
                Dim tbxItem As GPItemToolboxConfig = Nothing
                For Each tbxItem In lstToolboxes.Items
                    Dim sTbxName As String = tbxItem.ToolBox
                    ' The toolbox name is trimmed and lowercased here to match how the caller
                    ' prepared sSelTbx.
                    If sSelTbx.CompareTo(sTbxName.Trim.ToLower) = 0 Then
                        lstToolboxes.SelectedIndex = i
                        Exit For
                    End If
                    i = i + 1
                Next tbxItem
            End If
            'Set default selected task if not previously set
            If lstToolboxes.SelectedIndex < 0 Then
                ' When no name matches, or none was given, the first toolbox in sorted order is
                ' shown.
                lstToolboxes.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each change of the filter rebuilds both lists, and keeps the current toolbox chosen when it
    ''' still has matching items.
    ''' </summary>
    Private Sub edtItemShow_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edtItemShow.TextChanged
        Dim sSelTbx As String = ""
        If lstToolboxes.SelectedItem IsNot Nothing Then
            Dim gpTbx As GPItemToolboxConfig = CType(lstToolboxes.SelectedItem, GPItemToolboxConfig)
            sSelTbx = gpTbx.ToolBox.ToLower
        End If
        RefreshLists(Me.edtItemShow.Text, sSelTbx)
    End Sub

#End Region

End Class
