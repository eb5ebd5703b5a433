Imports System.ComponentModel
Imports Esri.Apf.Apps.TaskAssistantSDK.My.Resources
Imports System.Windows.Forms

''' <summary>
''' Form to manage step info styles
''' </summary>
''' <remarks></remarks>
Public Class frmStyleManager

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mbLoaded = False
        mpManager = New StyleManager
        Log("Initializing the style manager.")
        mpResetStyles = New StyleResetProvider
        ' Initialize runs with mbLoaded False, so any StylesLoaded it raises does not fill the
        ' combo box. Load does that instead.
        mpManager.Initialize(False)
    End Sub
    ''' <summary>
    ''' This constructor does not call Initialize. The styles are whatever pStyleManager already
    ''' holds.
    ''' </summary>
    Public Sub New(ByVal pStyleManager As StyleManager)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mbLoaded = False
        mpManager = pStyleManager
        mpResetStyles = New StyleResetProvider
    End Sub

#Region " member variables "
    Private WithEvents mpManager As StyleManager
    Private mpResetStyles As StyleResetProvider
    Private mbLoaded As Boolean
    Private mbIgnoreEvents As Boolean
    Private mbNameWasChanged As Boolean
    Private mbStylePropertiesChanged As Boolean
#End Region

    Private Sub frmStyleManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' LoadStyles runs while mbLoaded is still False. A StylesLoaded event raised before this
        ' point therefore leaves the combo box alone.
        LoadStyles()
        mbLoaded = True
        mbNameWasChanged = False
        Me.Text = sStyleManager '"Style Manager"
        ' Runs after LoadStyles because the grid only has entries once a style has been selected
        ' into it. 70 is the margin added to each label width.
        Me.AutoSizeSplitter(70)
    End Sub

    '
    ' Load the style list into the style combo box
    '
    Private Sub LoadStyles()
        Dim stList As System.Collections.IList = mpManager.StepInfoStyles
        cmbStyleList.BeginUpdate()

        If cmbStyleList.Items.Count > 0 Then cmbStyleList.Items.Clear()
        If stList.Count > 0 Then
            cmbStyleList.Items.AddRange(New ArrayList(stList).ToArray)
        End If
        cmbStyleList.Sorted = True
        cmbStyleList.EndUpdate()

        If cmbStyleList.Items.Count > 0 Then cmbStyleList.SelectedIndex = 0
    End Sub

    '
    ' Close and save all the style changes.
    '
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmStyleManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A failed SaveAllStyles keeps the form open. The Close button, the Escape key and the
        ' window's close box all pass through here.
        If Not mpManager.SaveAllStyles(True) Then e.Cancel = True
    End Sub

    '
    ' Load the properties of the selected style into the property grid.
    ' Note that the PropertyGrid requires an object to open and inspect its
    ' properties, so we cast the style as an object in the call.
    ' For custom symbol properties, the property grid will automatically appear.
    '
    Private Sub cmbStyleList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStyleList.SelectedIndexChanged
        ' Set while RefreshCombo repopulates the list, so rebuilding the items does not reload the
        ' grid or register resets.
        If mbIgnoreEvents Then Exit Sub
        If cmbStyleList.SelectedItem Is Nothing Then Exit Sub
        Dim pStyle As StepInfoStyle = CType(cmbStyleList.SelectedItem, StepInfoStyle)

        ' Only reserved or file-backed styles get a reset baseline. Any other style is removed on
        ' Reset rather than restored.
        If pStyle.Reserved Or pStyle.FileName.Length > 0 Then mpResetStyles.AddStyleToReset(pStyle)
        btnSave.Enabled = Not pStyle.Reserved
        btnDelete.Enabled = Not pStyle.Reserved
        btnReset.Enabled = pStyle.IsDirty

        pStyle.UpdatePropertyGridAttributes()
        ' Assigning SelectedObject raises SelectedObjectsChanged. That applies any pending name
        ' refresh and clears mbStylePropertiesChanged.
        PropertyGrid1.SelectedObject = cmbStyleList.SelectedItem
        PropertyGrid1.Refresh()
        cmbStyleList.Refresh()
    End Sub

    '
    ' Delete the selected style.
    '
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim stStyle As StepInfoStyle = CType(PropertyGrid1.SelectedObject, StepInfoStyle)

        ' do not allow reserved style to be deleted
        Dim sMessage As String
        ' Checks by name, so a style renamed to a reserved name is also refused.
        If StyleManager.IsReservedStyleName(stStyle.Name) Then
            sMessage = String.Format(sDeleteStyleReservedError, stStyle.Name)
            MsgBox(sMessage, MsgBoxStyle.Information, sDeleteStyleCaption)
            Exit Sub
        End If

        ' Show a message confirming the deletion.
        sMessage = String.Format(sDeleteStyle, stStyle.Name)
        Dim lResult As MsgBoxResult = MsgBox(sMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, sDeleteStyleCaption)
        If lResult = MsgBoxResult.No Then Exit Sub

        ' The style is removed from its file first. The in-memory list is updated only if the name
        ' is still present.
        ReadWriteStepInfoStyle.RemoveStyleFromFile(stStyle)
        If mpManager.StyleExists(stStyle.Name) Then mpManager.Remove(stStyle)
        PropertyGrid1.Refresh()
    End Sub

    '
    ' Save the style using the control name. For StepInfoStyles, this must be unique.
    ' We do not save the style if the user leaves the name property blank or uses a
    ' name that conflicts with a reserved style name. In the latter case, we ask the
    ' user if the existing style should be modified with the new specifications.
    ' However, the style is only saved if a name is specified. Otherwise, the style
    ' must be reset by the user.
    '
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim pStyle As StepInfoStyle = CType(PropertyGrid1.SelectedObject, StepInfoStyle)
        ' Read before RefreshNameChange rebuilds the list, so this is the name the item showed
        ' when the list was last filled.
        Dim sOldStyleName As String = cmbStyleList.Text
        ' Case-insensitive match against the default name given by btnNew. A style cannot be saved
        ' under it.
        If pStyle.Name.ToLower.CompareTo("new style") = 0 Then
            MsgBox(sStyleName, MsgBoxStyle.Information, sNewStyleCaption)
            Exit Sub
        End If
        If StyleManager.IsReservedStyleName(sOldStyleName) Then
            ' A reserved style can be saved only if its name is unchanged, ignoring case.
            If sOldStyleName.ToLower.CompareTo(pStyle.Name.ToLower) <> 0 Then
                MsgBox(sReservedStyle & _
                     vbCrLf & vbCrLf & sStyleNameChangeError, MsgBoxStyle.Information, sSaveStyleCaption)
                Exit Sub
            Else
                ' the style name is identical. Ignore the style name change.
            End If
        ElseIf StyleManager.IsReservedStyleName(pStyle.Name) Then
            MsgBox(sReservedStyleName & _
                 vbCrLf & vbCrLf & sStyleNameChangeError2, MsgBoxStyle.Information, sSaveStyleCaption)
            Exit Sub
        End If

        If mpManager.SaveStyle(CType(PropertyGrid1.SelectedObject, StepInfoStyle), False) Then
            ' After a successful save, the reset baseline becomes the saved state. A later Reset
            ' returns here, not to the earlier version.
            mpResetStyles.UpdateStyleReset(CType(PropertyGrid1.SelectedObject, StepInfoStyle))
            btnReset.Enabled = False
        End If

        PropertyGrid1.Refresh()
        RefreshNameChange()
    End Sub

    '
    ' Create a new style
    '
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' add a new style of "New Style"
        Dim pNew As New StepInfoStyle("New Style")
        ' Dirty so that Reset is enabled when the style is selected. Add raises StyleAdded, which
        ' selects the new item.
        pNew.IsDirty = True
        mpManager.Add(pNew)
    End Sub

    '
    ' Reset the selected style to its original settings, or remove it if it
    ' has never been saved.
    '
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        If PropertyGrid1.SelectedObject Is Nothing Then Exit Sub

        Dim pStyle As StepInfoStyle = CType(cmbStyleList.SelectedItem, StepInfoStyle)
        If pStyle.Reserved Or pStyle.FileName.Length > 0 Then
            PropertyGrid1.SelectedObject = mpResetStyles.DoStyleReset(pStyle)
        Else
            mpManager.Remove(pStyle)
        End If

        PropertyGrid1.Refresh()
        ' Reset may restore an earlier name, so the list is rebuilt on the next RefreshNameChange.
        mbNameWasChanged = True
        btnReset.Enabled = False
    End Sub

#Region " StepInfoStyleManager events "
    '
    ' refresh the style list when the list of loaded styles has changed.
    '
    Private Sub mpManager_StylesLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles mpManager.StylesLoaded
        If mbLoaded Then LoadStyles()
    End Sub

    '
    ' refresh the style list when a new style has been added
    '
    Private Sub mpManager_StyleAdded(ByVal sender As Object, ByVal e As Esri.Apf.Apps.TaskAssistantSDK.StepInfoStyleEventArgs) Handles mpManager.StyleAdded
        ' With Sorted set, Add returns the sorted position, so this index selects the added style.
        Dim lIndex As Integer = cmbStyleList.Items.Add(e.StepInfoStyle)
        cmbStyleList.SelectedIndex = lIndex
    End Sub

    '
    ' refresh the style list when a style has been removed.
    '
    Private Sub mpManager_StyleRemoved(ByVal sender As Object, ByVal e As Esri.Apf.Apps.TaskAssistantSDK.StepInfoStyleEventArgs) Handles mpManager.StyleRemoved
        Dim nIndex As Integer = cmbStyleList.Items.IndexOf(e.StepInfoStyle)
        ' The item is dropped from the list only when it is the current selection. Selection then
        ' moves to the first entry.
        If cmbStyleList.SelectedIndex = nIndex Then
            cmbStyleList.Items.Remove(e.StepInfoStyle)
            cmbStyleList.SelectedIndex = 0
        End If

    End Sub

    '
    ' Reset the style upon detected change in properties if this form is displayed.
    '
    Private Sub mpManager_StyleReset(ByVal sender As Object, ByVal e As Esri.Apf.Apps.TaskAssistantSDK.StepInfoStyleEventArgs) Handles mpManager.StyleReset
        ' sync style with display
        ' avoid resetting style when changes where detected in reserved style name where
        ' the user wanted to modify the reserved style using the style manager.
        If Me.Visible Then
            mpResetStyles.DoStyleReset(e.StepInfoStyle)
        End If
    End Sub

#End Region

#Region " Named change support "
    Private Sub RefreshNameChange()
        If mbNameWasChanged Then
            ' repopulate the combo box if the style name has changed.
            mbNameWasChanged = False
            RefreshCombo()
        End If
        mbNameWasChanged = False
    End Sub
    Private Sub RefreshCombo()
        ' the style name was changed in the property value changed code below
        mbNameWasChanged = False
        ' repopulate the combo box
        If cmbStyleList.Items.Count <= 0 Then Exit Sub
        mbIgnoreEvents = True
        ' The items are copied first because Clear empties the collection being re-added.
        Dim pList As New ArrayList(cmbStyleList.Items)
        Dim pSelectedItem As Object
        pSelectedItem = cmbStyleList.SelectedItem
        cmbStyleList.BeginUpdate()
        cmbStyleList.Items.Clear()
        cmbStyleList.Items.AddRange(pList.ToArray)
        ' Re-sorting by display text moves a renamed style to its new position.
        cmbStyleList.Sorted = True
        cmbStyleList.EndUpdate()

        mbIgnoreEvents = False
        ' Done after mbIgnoreEvents is cleared. The list was cleared, so reselecting raises
        ' SelectedIndexChanged and reloads the grid.
        If Not pSelectedItem Is Nothing Then cmbStyleList.SelectedItem = pSelectedItem

    End Sub
    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        ' if the ame changed, we need to update it as the StepInfoStyle name, which is also the
        ' styles keyvalue for the arraylist.
        Dim sName As String = cmbStyleList.Text
        ' Depends on the grid label being exactly "Name", matched case-sensitively.
        If e.ChangedItem.Label.CompareTo("Name") = 0 Then
            ' For a rename, OldValue holds the name before the edit. The reserved check then
            ' applies to the style's original identity.
            sName = CType(e.OldValue, String)
        End If

        ' first, check to see if we can modify this style. If we cannot, then reset the
        ' control to its old value. Do not allow reserved strings to trigger a style reset.
        If StyleManager.IsReservedStyleName(sName) Then
            MsgBox(sReservedStyle & _
                 vbCrLf & vbCrLf & sReservedStyleEditError, MsgBoxStyle.Information, sSaveStyleCaption)

            Dim pStyle As StepInfoStyle = CType(PropertyGrid1.SelectedObject, StepInfoStyle)
            ' reset reserved styles
            PropertyGrid1.SelectedObject = mpResetStyles.DoStyleReset(pStyle)
            ' The reset result is shown in the grid, while the dirty flag is cleared on the
            ' instance that was edited.
            pStyle.IsDirty = False
            PropertyGrid1.Refresh()
            ' Picked up by the next RefreshNameChange, so the combo box shows the restored name.
            mbNameWasChanged = True
            Exit Sub
        End If

        ' if the name of the style was changed, check that the NEW name is valid.
        If e.ChangedItem.Label.CompareTo("Name") = 0 Then
            If StyleManager.IsReservedStyleName(e.ChangedItem.Value.ToString) Then
                MsgBox(sReservedStyleName & _
                       vbCrLf & vbCrLf & sStyleNameChangeError2, MsgBoxStyle.Information, sSaveStyleCaption)

                Dim pStyle As StepInfoStyle = CType(PropertyGrid1.SelectedObject, StepInfoStyle)
                pStyle.Name = sName
                PropertyGrid1.Refresh()
                ' A rejected rename keeps the style dirty if other properties were edited before
                ' it.
                If Not mbStylePropertiesChanged Then pStyle.IsDirty = False
                Exit Sub
            Else
                ' a valid name change. We do not change the style name for the style itself. That won't
                ' occur unless the style is saved.
                mbNameWasChanged = True
                btnReset.Enabled = True
            End If
        Else
            ' style property or layer properties changed
            mbStylePropertiesChanged = True
            btnReset.Enabled = True
        End If

    End Sub

    Private Sub PropertyGrid1_SelectedObjectsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertyGrid1.SelectedObjectsChanged
        RefreshNameChange()
        ' The flag tracks edits to the object now in the grid only.
        mbStylePropertiesChanged = False
    End Sub
#End Region

    '
    ' import styles
    '
    Private Sub btnLoadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFolder.Click

        ' search the style folder for updates in all the styles.
        Dim FBrowser As New FolderBrowserDialog
        Dim lResult As DialogResult

        With FBrowser
            .SelectedPath = StyleManager.StepInfoStyleFolder
            lResult = .ShowDialog()
            ' Cancelling the dialog leaves existing styles unsaved and the folder unchanged.
            If lResult <> DialogResult.OK Then Exit Sub

            ' save changes to existing styles.
            If Not mpManager.SaveAllStyles(True) Then Exit Sub

            ' check if this is the standard style location
            ' do not allow access to this style folder as an additional set of styles
            If .SelectedPath.ToLower.CompareTo(StyleManager.SystemStylePath.ToLower) = 0 Then
                ' The system style folder is compared case-insensitively and cannot be loaded as
                ' an extra set.
                MsgBox(String.Format(sLoadFolderError, _
                                     .SelectedPath), MsgBoxStyle.Exclamation, sImportStylesCaption)
                Exit Sub

            End If

            ' Get style files saved in the folder. 
            Dim pList As System.Collections.IList = ReadWriteStepInfoStyle.ReadStylesFromFolder(.SelectedPath)
            If pList.Count = 0 Then
                MsgBox(sStylesNoneFound, MsgBoxStyle.Exclamation, sImportStylesCaption)
                Exit Sub
            End If

            ' Add new styles that do not exist in the style list, ignoring reserved.
            Dim bExistingStyle As Boolean = False
            Dim bNewStyleAdded As Boolean = False
            For Each pStyle As StepInfoStyle In pList
                ' A style whose name already exists is skipped, not overwritten. One message after
                ' the loop covers all skips.
                If mpManager.StyleExists(pStyle.Name) Then
                    bExistingStyle = True
                Else
                    ' set style file
                    pStyle.IsDirty = False
                    ' Imported styles are bound to the custom style file and start clean.
                    pStyle.SetFileName(StyleManager.CustomStyleFile)
                    mpManager.Add(pStyle)
                    bNewStyleAdded = True
                End If
            Next pStyle
            If bNewStyleAdded Then
                ' The custom style file is written once, after the loop, and only if something was
                ' added.
                ReadWriteStepInfoStyle.SaveCustomStylesToFile(CType(mpManager.StepInfoStyles, Esri.Apf.Apps.TaskAssistantSDK.StepInfoStyleList))
            End If

            If bExistingStyle Then
                MsgBox(sStyleLoadError, MsgBoxStyle.Information, sImportStylesCaption)
            End If
            ' Reached only after the import pass, so an aborted import keeps the previous folder.
            StyleManager.StepInfoStyleFolder = .SelectedPath
        End With


    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' save changes to existing styles.
        If Not mpManager.SaveAllStyles(True) Then Exit Sub

        ' Open the export dialog
        ' Create a multi-function dialog for calling up import/export functions.
        ' just use the main form with the styles. Do not duplicate them.
        ' Open two boxes. One with the checked (selected) styles. The other with unchecked.You can
        ' check or uncheck the style. When done, press an OK button. No check boxes present. The style
        ' type is not displayed. Style names are unique so they can be selected for export. If all or none
        ' are selected, an alert is given.
        Try
            Dim frm As New frmImportExportStyles(mpManager)
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, sExportStylesCaption)
        End Try

    End Sub

    '
    ' import a style file dialog. The dialog will only allow compatible style file to be opened.
    '
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' Open styles if any exist.
        Dim pDialog As New Windows.CommonDlgSupport
        ' A shared field sets the folder where the open dialog starts.
        Windows.CommonDlgSupport.msInitialFolder = StyleManager.StepInfoStyleFolder
        Dim sStyleFile As String = Windows.CommonDlgSupport.OpenFile(Me, _
                                                             sNodeStyleFileOpenCaption, _
                                                             ReadWriteStepInfoStyle.TMSTYLEFILEFILTER)
        ' do nothing if the file is not specified
        If sStyleFile.Length = 0 Then Exit Sub

        ' Test for taskAssistant. We do not bother opening other styles.
        If StyleManager.IsTAStyleFile(sStyleFile) Then
            MsgBox(String.Format(sImportStylesError2, _
                                 sStyleFile), MsgBoxStyle.Exclamation, sImportStylesCaption)
            Exit Sub
        End If

        'get the style list and show the menu to let the user select which styles to load first
        Dim pStyleList As System.Collections.IList = ReadWriteStepInfoStyle.ReadStylesFromFile(sStyleFile)

        'now show the form which will allow the user to select what to import
        Dim sStmt As String = ""
        ' Nothing means the file could not be read; an empty list means it held no styles. Both
        ' are reported separately.
        If pStyleList Is Nothing Then
            sStmt = String.Format(sNodeStyleFileOpenError, _
                                  sStyleFile)
        ElseIf pStyleList.Count = 0 Then
            sStmt = String.Format(sNodeStyleFileOpenError2, _
                                  sStyleFile)
        Else
            ' test if there are any taskAssistantStyles. If so, show.
            ' do not show if all are NETGAS style file
            Dim bNetGASStyleFound As Boolean = False
            Dim pStyle As StepInfoStyle
            For Each pStyle In pStyleList
                If Not pStyle.Reserved Then bNetGASStyleFound = True
            Next pStyle

            ' A file containing only reserved styles offers nothing to import.
            If Not bNetGASStyleFound Then
                sStmt = String.Format(sNodeStyleFileOpenError3, _
                                      sStyleFile)
            End If

        End If
        If sStmt.Length > 0 Then
            MsgBox(sStmt, MsgBoxStyle.Exclamation, sNodeStyleFileOpenErrorCaption)
            Exit Sub
        End If

        'call the form to display styles and get user input
        Dim pForm As New frmImportExportStyles(pStyleList)
        pForm.ShowDialog()
        ' Its selection stays readable once the closed form is disposed.
        pForm.Dispose()

        ' Nothing is taken as a cancelled selection, so the style folder is not updated.
        If pForm.SelectedStyles Is Nothing Then
            Exit Sub
        End If
        ' update the style folder to the path in which the styles were loaded from
        StyleManager.StepInfoStyleFolder = Apf.Common.IO.FileName.GetPathFromFile(sStyleFile, True)

        'load the style selected
        Dim bExistingStyle As Boolean = False
        For Each stStyle As StepInfoStyle In pForm.SelectedStyles
            If mpManager.StyleExists(stStyle.Name) Then
                bExistingStyle = True
            Else
                ' write styles to custom style file as requested
                ReadWriteStepInfoStyle.WriteStyleToFile(stStyle)
                mpManager.Add(stStyle)
            End If
        Next stStyle
        If bExistingStyle Then
            MsgBox(sStyleLoadError, MsgBoxStyle.Information, sImportStylesCaption)
        End If
    End Sub

#Region " PropertyGrid move splitter "

    Private Sub AutoSizeSplitter(Optional ByVal RightMargin As Int32 = 24)
        'resize splitter based on longest property name
        Dim oControls As System.Windows.Forms.Control.ControlCollection
        Dim oPropertyGridView As Object
        Dim oPropertyInfo As System.Reflection.PropertyInfo
        Dim oControl As System.Windows.Forms.Control
        Dim oType As Type
        Dim oField As Reflection.FieldInfo
        Dim oCurEnum As System.Windows.Forms.GridItemCollection
        Dim oCurEntry As System.Windows.Forms.GridItem
        Dim oGridEntry As System.Windows.Forms.GridItem
        Dim iDepth As Int32
        Dim oGraphics As System.Drawing.Graphics
        Dim x As Int32
        Dim xMax As Int32

        oPropertyInfo = PropertyGrid1.GetType.GetProperty("Controls")
        oControls = CType(oPropertyInfo.GetValue(PropertyGrid1, Nothing), System.Windows.Forms.Control.ControlCollection)
        For Each oControl In oControls
            oType = oControl.GetType
        Next

        'Count Open Nodes to get start depth
        ' A grid without the gridView field (Mono's) keeps its own splitter.
        If PropertyGrid1.GetType.GetField("gridView", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) Is Nothing Then Exit Sub
        oPropertyGridView = PropertyGrid1.GetType.InvokeMember("gridView", Reflection.BindingFlags.NonPublic _
                                        Or Reflection.BindingFlags.Instance _
                                        Or Reflection.BindingFlags.GetField, _
                                        Nothing, PropertyGrid1, Nothing)
        oField = oPropertyGridView.GetType.GetField("allGridEntries", Reflection.BindingFlags.Instance _
                                        Or Reflection.BindingFlags.NonPublic _
                                        Or Reflection.BindingFlags.DeclaredOnly)
        oCurEnum = CType(oField.GetValue(oPropertyGridView), System.Windows.Forms.GridItemCollection)

        oCurEntry = Nothing
        oGridEntry = Nothing

        ' When the grid has no entries yet, nothing is measured and the splitter is left where it
        ' is.
        If oCurEnum Is Nothing Then
            Exit Sub
        Else
            oGraphics = System.Drawing.Graphics.FromHwnd(Me.Handle)
        End If

        x = 0
        xMax = 0
        For Each oCurEntry In oCurEnum
            iDepth = 0
            oGridEntry = oCurEntry.Parent
            While Not oGridEntry Is Nothing
                oGridEntry = oGridEntry.Parent
                iDepth += 1
            End While

            If oCurEntry.GridItemType = GridItemType.Property Then
                ' Worked example: a label measuring 112.4 pixels with RightMargin 70 and iDepth 1
                ' gives CInt(112.4 + 70 + 0) = 182. Only Property rows count, so category headers
                ' never widen the splitter.
                x = CInt(oGraphics.MeasureString(oCurEntry.Label, Me.Font).Width + RightMargin + (iDepth - 1))
                If x > xMax Then xMax = x

            End If
        Next
        oGraphics.Dispose()
        ' MoveSplitterTo is a non-public method on the grid view. The widest label plus margin
        ' becomes the splitter position.
        MoveSplitterTo(oPropertyGridView, xMax)
    End Sub

    Private Sub MoveSplitterTo(ByVal oPropertyGridView As Object, ByVal x As Int32)
        oPropertyGridView.GetType.InvokeMember("MoveSplitterTo", Reflection.BindingFlags.NonPublic _
                                            Or Reflection.BindingFlags.Instance _
                                            Or Reflection.BindingFlags.InvokeMethod, _
                                            Nothing, oPropertyGridView, New Object() {x})
    End Sub

#End Region


End Class
