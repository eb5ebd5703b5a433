' Lets the user browse, edit, import, save, delete and reset step info styles held by the shared
' StyleManager. The combo box is filled and kept in step with the manager through its
' StylesLoaded, StyleAdded, StyleRemoved and StyleReset events. Picking a style in the combo puts
' it into PropertyGrid1, and edits are tracked through the name and property flags.
' StyleResetProvider keeps the state that Reset and Cancel restore. Closing with any result other
' than Cancel saves every style and keeps the dialog open if that save fails, while Cancel resets
' all styles through the manager instead.
Imports Esri.Apf.Windows

Public Class StepInfoStyleItemEditorDlg
    ''' <summary>
    ''' Declared WithEvents so that the handlers marked Handles mpLocalManager run; assigning the
    ''' shared manager in the constructor is what hooks them up.
    ''' </summary>
    Private WithEvents mpLocalManager As StyleManager

    ''' <summary>
    ''' Receives each reserved or file-backed style as it is selected, so that Reset, a rejected
    ''' edit or the StyleReset event can hand back that style's restored state.
    ''' </summary>
    Private mpResetStyles As StyleResetProvider

    ''' <summary>
    ''' Set only while RefreshCombo rebuilds the list, so that clearing and refilling the items does
    ''' not run the selection handler against a half-built list.
    ''' </summary>
    Private mbIgnoreEvents As Boolean
    ''' <summary>
    ''' Raised after a name edit, a reset or a rejected reserved edit; RefreshNameChange later
    ''' consumes it and re-sorts the combo so the new name lands in order.
    ''' </summary>
    Private mbNameWasChanged As Boolean
    ''' <summary>
    ''' Set when a property other than Name changes and cleared whenever the grid gets a new object;
    ''' a rejected rename keeps IsDirty only if this is set.
    ''' </summary>
    Private mbStylePropertiesChanged As Boolean

    '********************************************************************
    'Initialization
    '********************************************************************
    Public Sub New()

        '********************************************************************
        'This call is required by the Windows Form Designer.
        '********************************************************************
        InitializeComponent()

        '********************************************************************
        'Add any initialization after the InitializeComponent() call
        '********************************************************************
        mpLocalManager = StepConfiguration.Instance.StyleManager

        ' Starts empty; styles are added to it from the combo's selection handler.
        mpResetStyles = New StyleResetProvider

    End Sub

    '********************************************************************
    'Public access
    '********************************************************************
    ''' <summary>
    ''' Retrieves the current style from the dialog
    ''' </summary>
    ''' <value>The current style as displayed in the dialog</value>
    Public ReadOnly Property CurrentStepInfoStyle() As StepNodeStyleInfo
        Get
            Dim pStyle As StepInfoStyle

            ' After Cancel the grid has been cleared, so pStyle can be Nothing here.
            pStyle = PropertyGrid1.SelectedObject

            Return New StepNodeStyleInfo(pStyle)
        End Get
    End Property

    ''' <summary>
    ''' Loads style information into the style editor dialog
    ''' </summary>
    ''' <param name="pStyle">The style to load</param>
    Public Sub LoadCurrentStyle(ByVal pStyle As StepNodeStyleInfo)
        ' True only when the style has a non-null, non-empty FileName; non-reserved styles can
        ' match by file name only in that case.
        Dim bHasName As Boolean
        Dim pCurStyle As StepInfoStyle = pStyle.Style
        Dim pCandidate As StepInfoStyle

        '********************************************************************
        'Insure that all our information is up-to-date...
        '********************************************************************
        bHasName = False
        If (pCurStyle.FileName IsNot Nothing) Then bHasName = (pCurStyle.FileName.Length > 0)
        ' A reserved style matches on CompareTo alone, whereas a non-reserved one also needs a
        ' case-insensitive file name match; for example, "a.xml" matches "A.XML".
        For Each pCandidate In cmbStyleList.Items
            If pCandidate.CompareTo(pCurStyle) = 0 Then
                '********************************************************************
                'If we have an exact match then set that style in the combobox...
                '********************************************************************
                If pCurStyle.Reserved Then
                    cmbStyleList.SelectedItem = pCandidate
                    Return
                    '********************************************************************
                    'If this style is from the current style folder and it matches an
                    'existing style name we have to match the name
                    '********************************************************************
                Else
                    ' Both file names must be present, so a match on CompareTo with no file name
                    ' on either side falls through to adding the style.
                    If (pCandidate.FileName IsNot Nothing) And (bHasName) Then
                        If (String.Compare(pCandidate.FileName, pCurStyle.FileName, True) = 0) Then
                            cmbStyleList.SelectedItem = pCandidate
                            Return
                        End If
                    End If
                End If
            End If
        Next

        '********************************************************************
        'If we did not find the style we are looking for, add it... This 
        'likely indicates a LOAD from another folder...
        '********************************************************************
        cmbStyleList.SelectedIndex = cmbStyleList.Items.Add(pCurStyle)
    End Sub

    ''' <summary>
    ''' Replaces the combo contents with the manager's current list, sorted, and selects the first
    ''' entry, which loads it into the grid through the selection handler.
    ''' </summary>
    Public Sub LoadStyles()
        Dim pList As IList

        pList = mpLocalManager.StepInfoStyles
        cmbStyleList.BeginUpdate()
        If (cmbStyleList.Items.Count > 0) Then cmbStyleList.Items.Clear()
        ' The list is copied into an ArrayList so it can be turned into the object array that
        ' AddRange takes; an empty list leaves the combo empty and nothing selected.
        If (pList.Count > 0) Then cmbStyleList.Items.AddRange(New ArrayList(pList).ToArray)
        cmbStyleList.Sorted = True
        cmbStyleList.EndUpdate()

        If (cmbStyleList.Items.Count > 0) Then cmbStyleList.SelectedIndex = 0
    End Sub

    Private Sub StepInfoStyleItemEditorDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.Resources.sNodeEditor
    End Sub

    Private Sub cmbStyleList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStyleList.SelectedIndexChanged
        If mbIgnoreEvents Then Exit Sub
        Dim selectedItem As StepInfoStyle

        If cmbStyleList.SelectedItem IsNot Nothing Then
            selectedItem = CType(cmbStyleList.SelectedItem, StepInfoStyle)
            ' Only reserved or file-backed styles get a reset snapshot; an unsaved style with an
            ' empty FileName is removed outright by Reset instead.
            If selectedItem.Reserved Or (selectedItem.FileName.Length > 0) Then mpResetStyles.AddStyleToReset(selectedItem)
            btnSave.Enabled = Not selectedItem.Reserved
            btnDelete.Enabled = Not selectedItem.Reserved
            btnReset.Enabled = selectedItem.IsDirty
            ' Attributes are updated before the style is handed to the grid, so the grid builds
            ' its rows from them.
            selectedItem.UpdatePropertyGridAttributes()
            ' Setting SelectedObject raises SelectedObjectsChanged, which re-sorts the combo if a
            ' rename is pending and clears the property-change flag.
            PropertyGrid1.SelectedObject = selectedItem
            PropertyGrid1.Refresh()

            cmbStyleList.Refresh()
        End If

        Log("cmbStyleList_SelectedIndexChanged")
    End Sub

    '********************************************************************
    'Handle all the button events
    '********************************************************************
    Private Sub btnFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFolder.Click
        Dim sFilename As String, bHasOpenError As Boolean, pList As IList
        Dim pImportStyles As frmImportExportStyles, bDupeError As Boolean
        Dim pStyle As StepInfoStyle
        Dim pCommonDlgSupport As Esri.Apf.Windows.CommonDlgSupport

        pCommonDlgSupport = New Esri.Apf.Windows.CommonDlgSupport
        ' The initial folder is a shared field on CommonDlgSupport, so the open dialog starts in
        ' the remembered style folder.
        CommonDlgSupport.msInitialFolder = StyleManager.StepInfoStyleFolder
        sFilename = pCommonDlgSupport.OpenFile(Me, My.Resources.Resources.sNodeStyleFileOpenCaption, ReadWriteStepInfoStyle.TMSTYLEFILEFILTER)
        ' An empty path from the open dialog ends the import with no message.
        If sFilename.Length = 0 Then Exit Sub

        ' Files that IsTAStyleFile recognises are refused before any read is attempted.
        If StyleManager.IsTAStyleFile(sFilename) Then
            MsgBox(String.Format(My.Resources.Resources.sImportStylesError2, sFilename), MsgBoxStyle.Exclamation, My.Resources.Resources.sImportStylesCaption)
            Exit Sub
        End If

        '********************************************************************
        'Check to see if the file selected is a valid style file and loads the
        'properly...
        '********************************************************************
        pList = ReadWriteStepInfoStyle.ReadStylesFromFile(sFilename)
        ' Three failures are told apart: Nothing from the reader, an empty list, or a list that
        ' holds only reserved styles.
        bHasOpenError = False
        Dim sMsg As String = ""
        If pList Is Nothing Then
            bHasOpenError = True
            sMsg = String.Format(My.Resources.Resources.sNodeStyleFileOpenError, sFilename)
        Else
            If (pList.Count = 0) Then
                bHasOpenError = True
                sMsg = String.Format(My.Resources.Resources.sNodeStyleFileOpenError2, sFilename)
            Else
                Dim bHasNonReservedStyle As Boolean
                bHasNonReservedStyle = False
                For Each pStyle In pList
                    If (Not pStyle.Reserved) Then bHasNonReservedStyle = True
                Next
                If (Not bHasNonReservedStyle) Then
                    sMsg = String.Format(My.Resources.Resources.sNodeStyleFileOpenError3, sFilename)
                    bHasOpenError = True
                End If
            End If
        End If
        If (bHasOpenError) Then
            MsgBox(sMsg, MsgBoxStyle.Exclamation, My.Resources.Resources.sNodeStyleFileOpenErrorCaption)
            Exit Sub
        End If

        ' The import form lets the user pick from the read styles; a Nothing selection means
        ' nothing is imported.
        pImportStyles = New frmImportExportStyles(pList)
        pImportStyles.ShowDialog()
        ' Its selection stays readable once the closed form is disposed.
        pImportStyles.Dispose()

        If pImportStyles.SelectedStyles Is Nothing Then
            pImportStyles = Nothing
            Exit Sub
        End If

        '********************************************************************
        'Set the default style folder and loop through all the selected styles to
        'add...
        '********************************************************************
        StyleManager.StepInfoStyleFolder = Esri.Apf.Common.IO.FileName.GetPathFromFile(sFilename, True)
        ' The chosen file's folder is stored first, so later open dialogs start there. Each
        ' selected style whose name already exists is skipped, and each other style is written to
        ' its file and then added to the manager.
        For Each pStyle In pImportStyles.SelectedStyles
            If (mpLocalManager.StyleExists(pStyle.Name)) Then
                bDupeError = True
            Else
                ReadWriteStepInfoStyle.WriteStyleToFile(pStyle)
                mpLocalManager.Add(pStyle)
            End If
        Next

        pImportStyles = Nothing

        '********************************************************************
        'Show some kind of message if a custom style has the name of a default
        'style. And settings won't be saved
        '********************************************************************
        If (bDupeError) Then MsgBox(My.Resources.Resources.sStyleLoadError, MsgBoxStyle.Information, My.Resources.Resources.sExportStylesCaption)
    End Sub

    Private Sub StepInfoStyleItemEditorDlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '********************************************************************
        'Need to save the contents here... You'd hope that it is just explicitly
        'saved by the user clicking on the save button. But, if you don't save
        'or choose not to save for that matter, before unloading, there will
        'have to be a warning...
        '********************************************************************
        Dim bResult As Boolean

        ' Cancel leaves without saving, since btnCancel has already reset the styles.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.Cancel) Then Exit Sub
        bResult = mpLocalManager.SaveAllStyles(True)
        ' A failed SaveAllStyles cancels the close, so the dialog stays open with the edits
        ' intact.
        If Not bResult Then e.Cancel = True
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim pStyleInfo As StepInfoStyle, sCurStyleName As String

        pStyleInfo = PropertyGrid1.SelectedObject
        sCurStyleName = cmbStyleList.Text

        '********************************************************************
        'Rules for save...
        'Cannot save with the name 'New Style' either for an existing new
        'style, a layout style, or, the default style
        '********************************************************************
        If (pStyleInfo.Name.ToLower.CompareTo("new style") = 0) Then
            MsgBox(My.Resources.Resources.sStyleName, MsgBoxStyle.Information, My.Resources.Resources.sNewStyleCaption)
            Exit Sub
        End If

        ' The combo text still shows the name from before the edit. A reserved style may be saved
        ' only under the same name, ignoring case, and any other style may not take a reserved
        ' name.
        If (StyleManager.IsReservedStyleName(sCurStyleName)) Then
            If (sCurStyleName.ToLower.CompareTo(pStyleInfo.Name.ToLower) <> 0) Then
                MsgBox(My.Resources.Resources.sReservedStyle & vbNewLine & vbNewLine & My.Resources.Resources.sStyleNameChangeError, MsgBoxStyle.Information, My.Resources.Resources.sSaveStyleCaption)
                Exit Sub
            End If
        ElseIf (StyleManager.IsReservedStyleName(pStyleInfo.Name)) Then
            MsgBox(My.Resources.Resources.sReservedStyleName & vbNewLine & vbNewLine & My.Resources.Resources.sStyleNameChangeError2, MsgBoxStyle.Information, My.Resources.Resources.sSaveStyleCaption)
            Exit Sub
        End If

        '********************************************************************
        'Otherwise, update the style...
        '********************************************************************
        If (mpLocalManager.SaveStyle(PropertyGrid1.SelectedObject, False)) Then
            mpResetStyles.UpdateStyleReset(PropertyGrid1.SelectedObject)
            btnReset.Enabled = False
        End If
        PropertyGrid1.Refresh()
        RefreshNameChange()
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        ' The new style is marked dirty so that Reset is enabled when it is selected. The combo is
        ' not touched here; it changes only through the StyleAdded handler when the manager raises
        ' that event.
        Dim pNewStyle As New StepInfoStyle("New Style")
        pNewStyle.IsDirty = True
        mpLocalManager.Add(pNewStyle)

        Log("btnNew_Click")
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim sMsg As String, pStyleInfo As StepInfoStyle

        '********************************************************************
        'The only style that we can delete is a custom style from this style 
        'folder
        '********************************************************************
        pStyleInfo = PropertyGrid1.SelectedObject
        ' Styles with reserved names cannot be deleted; any other style is deleted only after the
        ' user answers Yes.
        If (StyleManager.IsReservedStyleName(pStyleInfo.Name)) Then
            sMsg = String.Format(My.Resources.Resources.sDeleteStyleReservedError, pStyleInfo.Name)
            MsgBox(sMsg, MsgBoxStyle.Information, My.Resources.Resources.sDeleteStyleCaption)
            Exit Sub
        End If
        sMsg = String.Format(My.Resources.Resources.sDeleteStyle, pStyleInfo.Name)
        If (MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.sDeleteStyleCaption) = MsgBoxResult.No) Then Exit Sub

        ' The style is removed from its file first and then from the manager, if the manager still
        ' holds it. The combo entry is left to the StyleRemoved handler.
        ReadWriteStepInfoStyle.RemoveStyleFromFile(pStyleInfo)
        If (mpLocalManager.StyleExists(pStyleInfo.Name)) Then
            mpLocalManager.Remove(pStyleInfo)
        End If

        PropertyGrid1.Refresh()
    End Sub

    '********************************************************************
    'Handle the Style Manager's events
    '********************************************************************
    Private Sub mpManager_StylesLoaded(ByVal sender As Object, ByVal e As EventArgs) Handles mpLocalManager.StylesLoaded
        LoadStyles()
    End Sub

    Private Sub mpManager_StyleAdded(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs) Handles mpLocalManager.StyleAdded
        Dim nIndex As Int32

        ' Items.Add on a sorted combo returns the sorted position, so the new style is selected
        ' where it was placed, which loads it into the grid.
        nIndex = cmbStyleList.Items.Add(e.StepInfoStyle)
        cmbStyleList.SelectedIndex = nIndex

        Log("mpManager_StyleAdded")
    End Sub

    Private Sub mpLocalManager_StyleRemoved(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs) Handles mpLocalManager.StyleRemoved
        Dim nIndex As Int32

        ' Removals raised during a Cancel are ignored, because the dialog is already closing.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.Cancel) Then Exit Sub

        nIndex = cmbStyleList.Items.IndexOf(e.StepInfoStyle)
        ' The entry is removed only when the removed style is the one currently selected, and
        ' selection then moves to the first item.
        If (cmbStyleList.SelectedIndex = nIndex) Then
            cmbStyleList.Items.Remove(e.StepInfoStyle)
            cmbStyleList.SelectedIndex = 0
        End If
    End Sub

    '********************************************************************
    'Handle all the button events
    '********************************************************************
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Setting OK before Close makes the Closing handler save all styles.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' The grid is cleared and Cancel is set before the manager resets the styles, so Closing
        ' skips the save and StyleRemoved ignores any removals.
        PropertyGrid1.SelectedObject = Nothing

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        mpLocalManager.DoStyleResetForAll()

        Me.Close()
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        Dim pStyle As StepInfoStyle

        If PropertyGrid1.SelectedObject Is Nothing Then Exit Sub

        pStyle = CType(cmbStyleList.SelectedItem, StepInfoStyle)
        ' A reserved or file-backed style gets its snapshot back, and the grid shows the object
        ' the provider returns. An unsaved new style has no snapshot, so it is removed from the
        ' manager instead.
        If (pStyle.Reserved) Or (pStyle.FileName.Length > 0) Then
            PropertyGrid1.SelectedObject = mpResetStyles.DoStyleReset(pStyle)
        Else
            mpLocalManager.Remove(pStyle)
        End If

        PropertyGrid1.Refresh()

        ' A reset may restore a different name, so the combo is flagged for re-sorting the next
        ' time the grid gets a new object.
        mbNameWasChanged = True
        btnReset.Enabled = False
    End Sub

    Private Sub mpLocalManager_StyleReset(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs) Handles mpLocalManager.StyleReset
        ' Resets that the manager starts are forwarded to the same provider that keeps the
        ' snapshots.
        mpResetStyles.DoStyleReset(e.StepInfoStyle)
    End Sub

    ''' <summary>
    ''' The combo is re-sorted only when a rename is pending; the flag is cleared in both cases.
    ''' </summary>
    Private Sub RefreshNameChange()
        If (mbNameWasChanged) Then
            mbNameWasChanged = False
            RefreshCombo()
        End If

        mbNameWasChanged = False
    End Sub

    'Need to do the refresh on the combo and you will have to make sure to track the parts of the object that have ACTUALLY been changed...
    Private Sub RefreshCombo()
        Dim pList As ArrayList, pItem As Object

        mbNameWasChanged = False

        ' An empty combo needs no rebuild. The list is rebuilt by clearing and re-adding the same
        ' objects, which re-sorts renamed items by their current text.
        If cmbStyleList.Items.Count <= 0 Then Exit Sub
        mbIgnoreEvents = True

        pList = New ArrayList(cmbStyleList.Items)
        pItem = cmbStyleList.SelectedItem

        cmbStyleList.BeginUpdate()
        cmbStyleList.Items.Clear()
        cmbStyleList.Items.AddRange(pList.ToArray)
        cmbStyleList.Sorted = True
        cmbStyleList.EndUpdate()

        ' Events are turned back on before the old selection is restored, so the selection handler
        ' runs once to reload the grid and buttons.
        mbIgnoreEvents = False

        If Not pItem Is Nothing Then cmbStyleList.SelectedItem() = pItem
    End Sub


    '********************************************************************
    'Handle the Property Grid's events
    '********************************************************************
    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Dim sOriginalName As String, pStyleInfo As StepInfoStyle

        ' The name from before the edit is the combo text, or OldValue when Name itself was
        ' edited; for example, renaming "A" to "B" gives "A".
        sOriginalName = cmbStyleList.Text
        If (e.ChangedItem.Label.CompareTo("Name") = 0) Then sOriginalName = e.OldValue

        ' Any edit to a style whose original name is reserved is undone in full from its snapshot,
        ' and the style is marked clean.
        If (Esri.Apf.Apps.TaskAssistantSDK.StyleManager.IsReservedStyleName(sOriginalName)) Then
            MsgBox(My.Resources.Resources.sReservedStyle & vbNewLine & vbNewLine & My.Resources.Resources.sReservedStyleEditError, MsgBoxStyle.Information, My.Resources.Resources.sSaveStyleCaption)

            'Reset the value...
            pStyleInfo = PropertyGrid1.SelectedObject
            PropertyGrid1.SelectedObject = mpResetStyles.DoStyleReset(pStyleInfo)
            pStyleInfo.IsDirty = False
            PropertyGrid1.Refresh()
            mbNameWasChanged = True

            Exit Sub
        End If

        btnReset.Enabled = True

        If (e.ChangedItem.Label.CompareTo("Name") = 0) Then
            If (Esri.Apf.Apps.TaskAssistantSDK.StyleManager.IsReservedStyleName(e.ChangedItem.Value.ToString)) Then
                MsgBox(My.Resources.Resources.sReservedStyleName & vbNewLine & vbNewLine & My.Resources.Resources.sStyleNameChangeError2, MsgBoxStyle.Information, My.Resources.Resources.sSaveStyleCaption)
                pStyleInfo = PropertyGrid1.SelectedObject
                ' Only the name is reverted. IsDirty is cleared only if no other property changed
                ' since this style was selected, so earlier real edits stay marked.
                pStyleInfo.Name = sOriginalName
                PropertyGrid1.Refresh()

                If Not mbStylePropertiesChanged Then pStyleInfo.IsDirty = False
            Else
                ' An accepted rename is flagged so the combo re-sorts on the next save or
                ' selection change.
                mbNameWasChanged = True
                btnReset.Enabled = True
            End If
        Else
            mbStylePropertiesChanged = True
            btnReset.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' A new grid object applies any pending re-sort and starts property-change tracking afresh for
    ''' that object.
    ''' </summary>
    Private Sub PropertyGrid1_SelectedObjectsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.SelectedObjectsChanged
        RefreshNameChange()
        mbStylePropertiesChanged = False
    End Sub
End Class
