' A form that lets the user build an ordered list of command items by picking them from
' categories. The caller first adds categories with AddCmdItemCategoriesForSelection, then the
' commands already chosen with AddCmdItemsPreSelected, which can fill in a missing caption or
' category from those categories. Load restores the last category from the registry and fills the
' category and command lists, which the filter box then narrows. Double-clicking a command appends
' it to the list view, where the buttons reorder, delete, reset or edit parameters. Closing takes
' a snapshot of the list view's Tag objects, saves the category and raises TAFormClosing.
Option Explicit On
Option Strict On

Imports System.Collections.Specialized
Imports Esri.Apf.Common
Imports Esri.Apf.Windows.Controls


Public Class CmdItemEditorDlg


    ''' <summary>
    ''' Keyed by each category's Category name, with the category config as value. Both the category
    ''' list and the config lookups in GetConfigCmdItem read from it.
    ''' </summary>
    Private mdictCommandItems As Specialized.HybridDictionary
    ''' <summary>
    ''' Stays Nothing until the form closes. GetCommandItemsSelected uses that to choose between
    ''' reading the live list view and returning this snapshot.
    ''' </summary>
    Private marrSelectedCommands As ArrayList
    ''' <summary>
    ''' The pre-selected commands as they were passed in, which btnReset uses to rebuild the list
    ''' view.
    ''' </summary>
    Private marrOrigSelectedCommands As ArrayList
    ''' <summary>
    ''' Only btnCancel sets this True. Closing the window any other way keeps the selections.
    ''' </summary>
    Private mbCancelled As Boolean = False
    Private mpRegHelper As RegistryHelper
    Private ReadOnly msRegistryKeyName As String = StepInfoGlobal.DEFREGISTRYKEY & "\CommandItemEditor"
    Private ReadOnly msCatNameValue As String = "LastCategory"

    ''' <summary>
    ''' Horizontal offset from Splitter1 to Label2, measured in Load and reapplied when the splitter
    ''' moves or the form resizes.
    ''' </summary>
    Private mDiffX As Integer = 0
    ''' <summary>
    ''' Guards Resize, which can fire before Load has measured mDiffX.
    ''' </summary>
    Private mbLoaded As Boolean = False

    Private mbUsingEditTemplates As Boolean

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mdictCommandItems = New Specialized.HybridDictionary
        marrSelectedCommands = Nothing
        marrOrigSelectedCommands = Nothing

        ' Every action button starts disabled. The SelectedIndexChanged handlers of the two lists
        ' enable them once there is a selection.
        btnDescription.Enabled = False
        btnDown.Enabled = False
        btnUp.Enabled = False
        btnDelete.Enabled = False
        btnParam.Enabled = False
        With lvwCommands
            .Items.Clear()
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .Sorting = SortOrder.None
            ' Each column takes a third of the control's width and the last is 20 narrower. For
            ' example, a width of 300 gives columns of 100, 100 and 80.
            .Columns.Add(My.Resources.sCommandEditorColumnTitle1, CInt(.Width / 3), HorizontalAlignment.Left)
            .Columns.Add(My.Resources.sCommandEditorColumnTitle2, CInt(.Width / 3), HorizontalAlignment.Left)
            .Columns.Add(My.Resources.sCommandEditorColumnTitle3, CInt(.Width / 3) - 20, HorizontalAlignment.Left)
        End With

        'Init our registry helper
        If (mpRegHelper Is Nothing) Then
            mpRegHelper = New RegistryHelper(msRegistryKeyName)
            mpRegHelper.Open(True, True)
        End If

    End Sub

    Public WriteOnly Property UsingEditTemplates() As Boolean
        Set(ByVal value As Boolean)
            mbUsingEditTemplates = value
        End Set
    End Property

    Public Event TAFormClosing(ByVal sender As Object, _
         ByVal e As CmdItemEventArgs)

    Protected Sub OnTAFormClosing(ByVal e As CmdItemEventArgs)

        RaiseEvent TAFormClosing(Me, e)

    End Sub

    ''' <summary>
    ''' mbLoaded is set first so that Resize can start aligning Label2.
    ''' </summary>
    Private Sub CommandItemEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mbLoaded = True

        edtCommandShow.Text = ""

        'Set selected category if possible
        Dim sCatName As String = ""
        If (mpRegHelper.IsInitialized AndAlso mpRegHelper.HasValue(msCatNameValue)) Then
            sCatName = CStr(mpRegHelper.GetValue(msCatNameValue))
            ' Trimmed and lowercased to match the comparison RefreshCategoriesAndCommands makes
            ' against each category name.
            sCatName = sCatName.Trim.ToLower
            Log("Read category '" & sCatName & "' from registry")
        End If

        'Populate form
        RefreshCategoriesAndCommands(edtCommandShow.Text, sCatName)

        ' Fills the list view's Tag objects into a fresh list, unless the form was cancelled, in
        ' which case the list is left empty.
        mbCancelled = False

        'Determine the difference between listbox label and right edge of splitter
        mDiffX = Label2.Left - Splitter1.Left

    End Sub

    Private Sub CommandItemEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Save most recent Category selection to registry
        If (lstCategories.SelectedItem IsNot Nothing) Then
            Dim configCmdItemCat As ArcCommandItemCategoryConfig = CType(lstCategories.SelectedItem, ArcCommandItemCategoryConfig)
            Log("Selected category is: '" & configCmdItemCat.Category & "'")
            If (mpRegHelper.IsInitialized) Then
                Log("Saving category name to registry...")
                mpRegHelper.SetValue(msCatNameValue, configCmdItemCat.Category)
            End If
        End If

        'Store final selections - if form not cancelled
        marrSelectedCommands = New ArrayList
        If (Not mbCancelled) Then
            Dim item As ListViewItem
            For Each item In lvwCommands.Items
                marrSelectedCommands.Add(item.Tag)
            Next
        End If

        OnTAFormClosing(New CmdItemEventArgs(marrSelectedCommands, mbCancelled))

    End Sub

    Private Sub Splitter1_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoving
        Label2.Left = e.SplitX + mDiffX
    End Sub

    Private Sub CmdItemEditorDlg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'Adjust the right Label2 to be consistent with current view
        If (mbLoaded) Then
            Label2.Left = Splitter1.Left + mDiffX
        End If

    End Sub

    ''' <summary>
    ''' One handler serves all eight buttons and branches on which button sent the event. nIndex
    ''' stays -1 when the list view has no selection.
    ''' </summary>
    Private Sub btnForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click, btnDescription.Click, btnCancel.Click, btnDown.Click, btnOk.Click, btnReset.Click, btnUp.Click, btnParam.Click

        Dim oButton As Button = CType(sender, Button)
        Dim nIndex As Integer = -1
        Dim lvItemCmd As ListViewItem = Nothing
        If (lvwCommands.SelectedItems.Count > 0) Then
            lvItemCmd = lvwCommands.SelectedItems(0)
            nIndex = lvItemCmd.Index
        End If
        If (oButton Is btnDelete) Then
            If (Not lvItemCmd Is Nothing) Then
                lvwCommands.Items.RemoveAt(lvItemCmd.Index)
                lvwCommands.Invalidate()
            End If
        ElseIf (oButton Is btnUp) Then
            ' nIndex > 0 rules out both no selection and the top row. For example, the item at
            ' index 2 is removed and reinserted at index 1.
            If (nIndex > 0 And lvwCommands.Items.Count >= 2) Then
                lvwCommands.Items.RemoveAt(nIndex)
                lvwCommands.Items.Insert(nIndex - 1, lvItemCmd)
                lvwCommands.Invalidate()
            End If
        ElseIf (oButton Is btnDown) Then
            If (nIndex < (lvwCommands.Items.Count - 1) And lvwCommands.Items.Count >= 2) Then
                lvwCommands.Items.RemoveAt(nIndex)
                lvwCommands.Items.Insert(nIndex + 1, lvItemCmd)
                lvwCommands.Invalidate()
            End If
        ElseIf (oButton Is btnDescription) Then
            Dim x As Integer
            Dim nWidth As Integer = 300
            ' Right-aligns a 300-pixel popup with the button's right edge and places it just below
            ' the button. For example, Left 400 and Width 75 give x = 175, so the popup ends at
            ' 475.
            x = btnDescription.Left - (nWidth - btnDescription.Width)
            Dim ppoint As Point = New Point(x, btnDescription.Top + btnDescription.Height + 1)
            ' Describes the command selected in the available list lstCommands, not in the list
            ' view. The button is enabled only while lstCommands has a selection.
            ShowPopup(CType(lstCommands.SelectedItem, ArcCommandItemConfig).msMessage, ppoint, btnDescription.Text)
        ElseIf (oButton Is btnReset) Then
            ' Commands added since the dialog opened are discarded, and the list is rebuilt from
            ' what AddCmdItemPreSelected recorded.
            ClearSelectedCmds()
            If (marrOrigSelectedCommands Is Nothing) Then
                marrOrigSelectedCommands = New ArrayList
            End If
            Dim oCmdInfo As ArcCommandItemConfig
            For Each oCmdInfo In marrOrigSelectedCommands
                MakeAndAddListViewItem(oCmdInfo)
            Next oCmdInfo
            lvwCommands.Invalidate()
        ElseIf (oButton Is btnOk) Then
            ' mbCancelled is set before Close because the Closing handler reads it.
            DialogResult = DialogResult.OK
            mbCancelled = False
            Me.Close()
        ElseIf (oButton Is btnCancel) Then
            mbCancelled = True
            DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf (oButton Is btnParam) Then

            If (Not lvItemCmd Is Nothing) Then

                ' The parameters are edited on the object held in the row's Tag, which is what
                ' Closing and GetCommandItemsSelected hand back.
                Dim cmdItemInfo As ArcCommandItemConfig = CType(lvItemCmd.Tag, ArcCommandItemConfig)

                ' The matching config item from the categories supplies the dialog's style, values
                ' and prompt text. Without a match the dialog opens with its defaults.
                Dim configCmdItem As ArcCommandItemConfig = GetConfigCmdItem(cmdItemInfo)

                Dim dlg As CmdItemParams = New CmdItemParams
                dlg.Parameters = cmdItemInfo.msParams
                dlg.UsingEditTemplates = mbUsingEditTemplates
                If Not configCmdItem Is Nothing Then
                    dlg.Style = configCmdItem.mParamDlgStyle
                    dlg.ParamValues = configCmdItem.msParamDlgValues
                    If (configCmdItem.msParamDlgText.Length > 0) Then
                        dlg.DialogText = configCmdItem.msParamDlgText
                    End If
                End If
                ' Only OK writes the edited parameters back. Cancel leaves them unchanged.
                If (dlg.ShowDialog = DialogResult.OK) Then
                    cmdItemInfo.msParams = dlg.Parameters
                End If
                dlg.Dispose()
                dlg = Nothing

            End If

        End If

    End Sub

    Public Sub AddCmdItemCategoriesForSelection(ByVal listCmdItemCat As System.Collections.IList)
        Dim configCmdItemCat As ArcCommandItemCategoryConfig
        For Each configCmdItemCat In listCmdItemCat
            AddCmdItemCategoryForSelection(configCmdItemCat)
        Next configCmdItemCat
    End Sub

    Private Sub AddCmdItemCategoryForSelection( _
            ByVal configCmdItemCat As ArcCommandItemCategoryConfig)
        ' HybridDictionary.Add throws if a category with the same name was already added, so each
        ' category name may be added only once.
        mdictCommandItems.Add(configCmdItemCat.Category, configCmdItemCat)
    End Sub

    Public Sub AddCmdItemsPreSelected( _
            ByVal listCmdItems As System.Collections.IList)
        Dim cmdItem As ArcCommandItemConfig
        For Each cmdItem In listCmdItems
            AddCmdItemPreSelected(cmdItem)
        Next cmdItem
    End Sub

    Private Sub AddCmdItemPreSelected( _
            ByVal cmdItem As ArcCommandItemConfig)

        'If this is an old Taskdata.mxd then the .msCategory value may not be initialized
        If (marrOrigSelectedCommands Is Nothing) Then
            marrOrigSelectedCommands = New ArrayList
        End If

        ' A caption or category that is empty or equals sNotAvailable is replaced from the config
        ' item found by ProgID. This works only if the categories were added first; otherwise the
        ' lookup finds nothing and the item keeps its values.
        If (cmdItem.msCategory.Length = 0 Or cmdItem.msCaption.Length = 0 Or cmdItem.msCategory = My.Resources.sNotAvailable _
                Or cmdItem.msCaption = My.Resources.sNotAvailable) Then
            Dim cmdItemCfg As ArcCommandItemConfig = GetConfigCmdItem(cmdItem)
            If Not (cmdItemCfg Is Nothing) Then
                If (cmdItem.msCaption.Length = 0 Or cmdItem.msCaption = My.Resources.sNotAvailable) Then
                    cmdItem.msCaption = cmdItemCfg.msCaption
                End If
                If (cmdItem.msCategory.Length = 0 Or cmdItem.msCategory = My.Resources.sNotAvailable) Then
                    cmdItem.msCategory = cmdItemCfg.msCategory
                End If
            End If
        End If

        marrOrigSelectedCommands.Add(cmdItem)

        MakeAndAddListViewItem(cmdItem)

    End Sub

    ''' <summary>
    ''' Before closing, this reads the rows currently in the list view, in their current order. Once
    ''' Closing has run, it returns the snapshot taken there.
    ''' </summary>
    Public Function GetCommandItemsSelected() As IList
        If (marrSelectedCommands Is Nothing) Then
            Dim arrSelCmdItems As ArrayList = New ArrayList
            Dim oCommand As ListViewItem
            For Each oCommand In lvwCommands.Items
                arrSelCmdItems.Add(oCommand.Tag)
            Next oCommand
            Return arrSelCmdItems
        Else
            Return marrSelectedCommands
        End If
    End Function

    ''' <summary>
    ''' The three cells follow the column order set up in the constructor: caption, ProgID,
    ''' category. The Tag receives the result of Clone rather than the object passed in.
    ''' </summary>
    Private Function MakeAndAddListViewItem(ByVal cmdItemInfo As ArcCommandItemConfig) As ListViewItem

        Dim oCommand As ListViewItem = New ListViewItem(cmdItemInfo.msCaption)
        oCommand.SubItems.Add(cmdItemInfo.msProgId)
        oCommand.SubItems.Add(cmdItemInfo.msCategory)
        oCommand.Tag = cmdItemInfo.Clone
        lvwCommands.Items.Add(oCommand)

        Return oCommand
    End Function

    ''' <summary>
    ''' Looks up by ProgID. When the category is known, only that category is searched, so a ProgID
    ''' that is missing there yields Nothing even if another category has it.
    ''' </summary>
    Private Function GetConfigCmdItem(ByVal cmdItemInfo As ArcCommandItemConfig) As ArcCommandItemConfig

        If (cmdItemInfo Is Nothing) Then Return Nothing

        Dim oConfigCmdItem As ArcCommandItemConfig
        Dim sKey As String = cmdItemInfo.msCategory
        oConfigCmdItem = Nothing
        Try
            ' An empty, "not available" or unknown category falls through to a scan of every
            ' category, and the first ProgID match in dictionary order wins.
            If (sKey.Length > 0 And (Not sKey = My.Resources.sNotAvailable)) AndAlso mdictCommandItems.Contains(sKey) Then
                'Get config item directly
                Dim configCmdItemCat As ArcCommandItemCategoryConfig = CType(mdictCommandItems(sKey), ArcCommandItemCategoryConfig)
                oConfigCmdItem = configCmdItemCat.ArcCommandItemFromProgid(cmdItemInfo.msProgId)
            Else
                'Loop through dictionary until find match
                For Each configCmdItemCat As ArcCommandItemCategoryConfig In mdictCommandItems.Values
                    oConfigCmdItem = configCmdItemCat.ArcCommandItemFromProgid(cmdItemInfo.msProgId)
                    If Not oConfigCmdItem Is Nothing Then
                        Exit For
                    End If
                Next configCmdItemCat
            End If
        Catch e As System.Exception
            ' Any exception is swallowed, and the method returns whatever had been found, usually
            ' Nothing.
            Exit Try
        End Try

        Return oConfigCmdItem
    End Function

    Private Sub lstCategories_SelectedIndexChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles lstCategories.SelectedIndexChanged
        Dim configCmdItemCat As ArcCommandItemCategoryConfig
        configCmdItemCat = CType(lstCategories.SelectedItem, ArcCommandItemCategoryConfig)
        ' The command list is refilled on every category change, using the current filter text.
        lstCommands.Items.Clear()

        If (configCmdItemCat Is Nothing) Then Exit Sub

        For Each obj As Object In configCmdItemCat.ArcCommandItems()
            If edtCommandShow.Text.Length > 0 Then
                ' Case-insensitive substring match on each item's string form. For example, the
                ' filter "zoom" keeps "Zoom In".
                If obj.ToString.ToLower.Contains(edtCommandShow.Text.ToLower) Then
                    lstCommands.Items.Add(obj)
                End If
            Else
                lstCommands.Items.Add(obj)
            End If
        Next obj
        If (lstCommands.Items.Count > 0) Then
            lstCommands.Sorted = True
            ' Selecting the first sorted command fires the lstCommands selection handlers, which
            ' enable btnDescription.
            lstCommands.SelectedIndex = 0
        End If

    End Sub

    Private Sub lstCommands_SelectedIndexChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles lstCommands.SelectedIndexChanged
        Log("lstCommands_SelectedIndexChanged")
        btnDescription.Enabled = (Not lstCommands.SelectedItem Is Nothing)
    End Sub

    Private Sub lstCommands_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCommands.DoubleClick
        If (lstCommands.SelectedItem Is Nothing) Then Exit Sub

        ' The command is appended at the end of the list view and becomes its only selected row.
        Dim oCommand As ListViewItem = MakeAndAddListViewItem(CType(lstCommands.SelectedItem, ArcCommandItemConfig))

        ListViewClearSelect()
        oCommand.Selected = True
    End Sub

    Private Sub lstCommands_SelectedValueChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles lstCommands.SelectedValueChanged
        Log("lstCommands_SelectedValueChanged")
        btnDescription.Enabled = (Not lstCommands.SelectedItem Is Nothing)
    End Sub

    Private Sub lvwCommands_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCommands.MouseDown
        ' Clicking a row makes it the only selected one.
        Dim item As ListViewItem = lvwCommands.GetItemAt(e.X, e.Y)
        If Not item Is Nothing Then
            ListViewClearSelect()
            item.Selected = True
        End If
    End Sub

    Private Sub lvwCommands_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwCommands.ColumnClick
        ' Sorting reorders the rows themselves, so it also changes the order saved when the form
        ' closes.
        Dim itemComparer As ListViewItemComparer = New ListViewItemComparer(lvwCommands.Columns.Count, e.Column)
        lvwCommands.ListViewItemSorter = itemComparer
        lvwCommands.Sort()
    End Sub

    Private Sub lvwCommands_SelectedIndexChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles lvwCommands.SelectedIndexChanged
        ' All four row actions are enabled together whenever at least one row is selected.
        btnDown.Enabled = (lvwCommands.SelectedIndices.Count > 0)
        btnUp.Enabled = (lvwCommands.SelectedIndices.Count > 0)
        btnDelete.Enabled = (lvwCommands.SelectedIndices.Count > 0)
        btnParam.Enabled = (lvwCommands.SelectedIndices.Count > 0)
    End Sub

    Private Sub ClearSelectedCmds()
        lvwCommands.Items.Clear()
    End Sub

    ''' <summary>
    ''' Empties the category dictionary and all three lists.
    ''' </summary>
    Private Sub Clear()
        mdictCommandItems.Clear()
        mdictCommandItems = Nothing
        mdictCommandItems = New Specialized.HybridDictionary
        lvwCommands.Items.Clear()
        lstCategories.Items.Clear()
        lstCommands.Items.Clear()
    End Sub

    Private Sub ListViewClearSelect()
        Dim colSelItems As ListView.SelectedListViewItemCollection = lvwCommands.SelectedItems
        For Each item As ListViewItem In colSelItems
            item.Selected = False
        Next item
    End Sub

    Private Sub edtCommandShow_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edtCommandShow.TextChanged
        ' Passes the current category's lowercased name so that it stays selected after the lists
        ' are rebuilt for the new filter text.
        Dim sCat As String = ""
        If (Not lstCategories.SelectedItem Is Nothing) Then
            Dim configCmdItemCat As ArcCommandItemCategoryConfig = CType(lstCategories.SelectedItem, ArcCommandItemCategoryConfig)
            sCat = configCmdItemCat.Category.ToLower
        End If
        RefreshCategoriesAndCommands(edtCommandShow.Text, sCat)
    End Sub

    Private Sub RefreshCategoriesAndCommands(ByVal sText As String, ByVal sSelCat As String)

        ' Clearing the items also resets SelectedIndex to -1, which the fallback below relies on.
        lstCategories.Items.Clear()
        lstCommands.Items.Clear()

        Dim configCmdItemCat As ArcCommandItemCategoryConfig = Nothing
        Dim dict As DictionaryEntry
        Dim oDictEnum As IDictionaryEnumerator = mdictCommandItems.GetEnumerator
        While (oDictEnum.MoveNext)
            dict = CType(oDictEnum.Current, DictionaryEntry)
            configCmdItemCat = CType(dict.Value, ArcCommandItemCategoryConfig)

            If sText.Length > 0 Then
                ' With filter text, a category is listed only when ContainsCommandsWithText
                ' reports a match. If no category matches, both lists stay empty.
                If configCmdItemCat.ContainsCommandsWithText(sText, False) Then
                    lstCategories.Items.Add(configCmdItemCat)
                End If
            Else
                lstCategories.Items.Add(configCmdItemCat)
            End If
        End While
        If (lstCategories.Items.Count > 0) Then
            ' Sorting is switched on after filling, so the index search below counts positions in
            ' sorted order.
            lstCategories.Sorted = True

            'Attempt to select the last known category selection
            If (sSelCat.Length > 0) Then
                Dim nIndex As Integer = 0
                Dim sCat As String
                For Each configCmdItemCat In lstCategories.Items
                    sCat = configCmdItemCat.Category
                    ' nIndex tracks the loop position, so it matches the list index of the
                    ' category being compared. Setting SelectedIndex fires
                    ' lstCategories_SelectedIndexChanged, which fills lstCommands.
                    If (sSelCat.CompareTo(sCat.Trim.ToLower) = 0) Then
                        lstCategories.SelectedIndex = nIndex
                        Exit For
                    Else
                        nIndex += 1
                    End If
                Next
            End If

            'If no category selected then select first one by default
            If (lstCategories.SelectedIndex < 0) Then
                ' Used when sSelCat is empty or matches no listed category.
                lstCategories.SelectedIndex = 0
            End If
        End If

    End Sub

End Class
