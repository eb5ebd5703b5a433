' Drives the step style editor dialog, the stand-alone style manager form, the import/export list
' and the style read/write API the way a user or caller would, and asserts what ends up in memory
' and on disk. Tests share two pieces of state: StepConfiguration.Instance.StyleManager and the
' user's custom style file. For that reason each test uses style names with its own suffix and
' calls Forget on them at the end. Dialogs are answered by handlers registered with
' EditorHost.WhenShown before the click that opens them. NewFolder and StyleFile create throwaway
' style files in fresh temp folders.
Imports System.Reflection

''' <summary>Jobs 18-20: a step's style editor, the stand-alone style manager and the style API.</summary>
Public Class StyleTests

    ''' <summary>A fresh empty folder for the test's own style files.</summary>
    Private Shared Function NewFolder() As String
        ' The Guid's "N" format is 32 hex digits with no hyphens, so each call gets its own new
        ' folder under the temp path.
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>Writes a style file holding new styles of the given names, and returns its path.</summary>
    Private Shared Function StyleFile(ByVal sFolder As String, ParamArray asNames() As String) As String
        Dim pList As New StepInfoStyleList
        For Each sName As String In asNames
            pList.Add(New StepInfoStyle(sName))
        Next
        ' The file takes the first name, so at least one name must be passed; with none,
        ' asNames(0) throws.
        Dim sFile As String = IO.Path.Combine(sFolder, asNames(0) & ".TMStyle")
        Assert.True(ReadWriteStepInfoStyle.ExportStylesToFile(pList, sFile))
        Return sFile
    End Function

    ''' <summary>
    ''' Takes any IList (style lists, combo box Items, RemovedStyles); every element is cast to
    ''' StepInfoStyle, so a non-style item throws InvalidCastException.
    ''' </summary>
    Private Shared Function Names(ByVal pStyles As IList) As List(Of String)
        Dim asNames As New List(Of String)
        For Each pStyle As StepInfoStyle In pStyles
            asNames.Add(pStyle.Name)
        Next
        Return asNames
    End Function

    Private Shared Function CustomFile() As StepInfoStyleList
        ' Rereads the custom style file from disk on each call, so assertions see what was saved
        ' rather than what is held in memory.
        Return CType(ReadWriteStepInfoStyle.ReadStylesFromFile(StyleManager.CustomStyleFile), StepInfoStyleList)
    End Function

    ''' <summary>Takes the test's styles out of the user's style file and the shared style manager.</summary>
    Private Shared Sub Forget(ParamArray asNames() As String)
        For Each sName As String In asNames
            ' A throwaway style carries only the name and the custom file's path, which is what
            ' RemoveStyleFromFile is given; the same name is then removed from the shared manager
            ' too.
            Dim pStyle As New StepInfoStyle(sName)
            pStyle.SetFileName(StyleManager.CustomStyleFile)
            ReadWriteStepInfoStyle.RemoveStyleFromFile(pStyle)
            StepConfiguration.Instance.StyleManager.Remove(sName)
        Next
    End Sub

    ''' <summary>Answers Mono's next file dialog (open or save) with the file.</summary>
    Private Shared Sub AnswerFileDialog(ByVal sFile As String)
        EditorHost.WhenShown("DialogForm", Sub(f)
                                               ' Reaches through private fields: the form's "owner"
                                               ' is the FileDialog, whose file-name combo box gets
                                               ' the path before its open/save button is clicked.
                                               Dim pDialog As Object = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                               CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pDialog), ComboBox).Text = sFile
                                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pDialog), Button).PerformClick()
                                           End Sub)
    End Sub

    ''' <summary>Answers the next import or export list by ticking every style and pressing its import or export button.</summary>
    Private Shared Sub AnswerStyleList(Optional ByVal sExportFile As String = Nothing)
        EditorHost.WhenShown("frmImportExportStyles", Sub(f)
                                                          Dim pList As frmImportExportStyles = CType(f, frmImportExportStyles)
                                                          pList.btnSelectAll.PerformClick()
                                                          ' For an export, the file dialog handler is
                                                          ' registered before the export button is pressed,
                                                          ' because that press is what shows the save dialog.
                                                          If sExportFile IsNot Nothing Then AnswerFileDialog(sExportFile)
                                                          pList.btnImportExport.PerformClick()
                                                          ' Closes the list only if pressing import or export
                                                          ' left it open.
                                                          If pList.Visible Then pList.btnClose.PerformClick()
                                                      End Sub)
    End Sub

    ''' <summary>Edits a property of the object in the grid as a user does: sets it and raises PropertyValueChanged.</summary>
    Private Shared Sub EditInGrid(ByVal pGrid As PropertyGrid, ByVal sLabel As String, ByVal value As Object)
        Dim pRoot As GridItem = pGrid.SelectedGridItem
        ' Climbs from the selected item to the root, because the grid's items are reached only
        ' through that root.
        While pRoot.Parent IsNot Nothing
            pRoot = pRoot.Parent
        End While
        ' Searches only two levels, categories and then their properties, so a property nested
        ' deeper is not found and ends in the ArgumentException below.
        For Each pCategory As GridItem In pRoot.GridItems
            For Each pItem As GridItem In pCategory.GridItems
                If pItem.Label = sLabel Then
                    Dim oldValue As Object = pItem.Value
                    ' Setting through the descriptor does not raise the grid's event, so
                    ' OnPropertyValueChanged is raised by hand with the old value, letting the
                    ' dialog react as it does to a typed edit.
                    pItem.PropertyDescriptor.SetValue(pGrid.SelectedObject, value)
                    EditorHost.Raise(pGrid, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(pItem, oldValue))
                    Return
                End If
            Next
        Next
        Throw New ArgumentException(sLabel)
    End Sub

    <Fact>
    Public Sub StepStyleEditorMakesSavesResetsImportsAndDeletesStyles()
        Dim sImport As String = StyleFile(NewFolder, "Inspection18")
        Dim pStep As New StepInfo("Survey poles")
        ' Starting from the manager's TaskStyle is why the dialog first shows "Task" in its list.
        pStep.NodeStyle = StepConfiguration.Instance.StyleManager.TaskStyle
        Dim pResult As StepNodeStyleInfo = CType(EditorHost.Edit(pStep, "Style", Sub(ctl)
            Dim dlg As StepInfoStyleItemEditorDlg = CType(ctl, StepInfoStyleItemEditorDlg)
            Assert.Equal("Task", dlg.cmbStyleList.Text)
            Assert.False(ComponentModel.TypeDescriptor.GetProperties(GetType(Label))("Text").IsReadOnly)
            dlg.btnNew.PerformClick()
            Dim pNew As StepInfoStyle = CType(dlg.PropertyGrid1.SelectedObject, StepInfoStyle)
            EditInGrid(dlg.PropertyGrid1, "Name", "Survey18")
            dlg.btnSave.PerformClick()
            ' Bold is set after the save, so the reset below must take the style back to its
            ' saved, not-bold state.
            EditInGrid(dlg.PropertyGrid1, "Bold", True)
            dlg.btnReset.PerformClick()
            Assert.False(pNew.FontBold)
            ' The file dialog and the style list are answered in the order they appear once the
            ' folder button is clicked: file first, then the list.
            AnswerFileDialog(sImport)
            AnswerStyleList()
            dlg.btnFolder.PerformClick()
            Assert.Equal("Inspection18", dlg.cmbStyleList.Text)
            Assert.Contains("Inspection18", Names(CustomFile))
            ' The delete asks for confirmation; answering Yes deletes the selected style,
            ' Inspection18.
            EditorHost.WhenShown("MessageBoxForm", Sub(f) EditorHost.ClickButton(f, "Yes"))
            dlg.btnDelete.PerformClick()
            dlg.cmbStyleList.SelectedItem = pNew
            dlg.btnOk.PerformClick()
        End Sub), StepNodeStyleInfo)

        Assert.Equal("Survey18", pResult.Style.Name)
        Assert.False(StepConfiguration.Instance.StyleManager.StyleExists("Inspection18"))
        ' The custom file keeps Survey18 not bold, because bold was reset and never saved;
        ' Inspection18 is gone from it as well.
        Dim pSaved As StepInfoStyleList = CustomFile()
        Assert.False(pSaved.FindStyle("Survey18").FontBold)
        Assert.Null(pSaved.FindStyle("Inspection18"))
        Forget("Survey18")
    End Sub

    <Fact>
    Public Sub StepStyleImportLeavesASavedStyleOfTheSameNameAlone()
        Dim pManager As StyleManager = StepConfiguration.Instance.StyleManager
        ' A bold Pipes18 is put into the shared manager and saved to the custom file before a
        ' not-bold file of the same name is imported.
        Dim pSaved As New StepInfoStyle("Pipes18")
        pSaved.FontBold = True
        pManager.Add(pSaved)
        Assert.True(pManager.SaveStyle(pSaved, False))
        Dim sImport As String = StyleFile(NewFolder, "Pipes18")
        Dim pStep As New StepInfo("Lay pipes")
        pStep.NodeStyle = CType(ReadWriteStepInfoStyle.ReadStylesFromFile(sImport)(0), StepInfoStyle)

        Dim pResult As Object = EditorHost.Edit(pStep, "Style", Sub(ctl)
            Dim dlg As StepInfoStyleItemEditorDlg = CType(ctl, StepInfoStyleItemEditorDlg)
            EditInGrid(dlg.PropertyGrid1, "Bold", True)
            dlg.btnReset.PerformClick()
            AnswerFileDialog(sImport)
            AnswerStyleList()
            ' Importing over the saved name shows a message box, answered with OK.
            EditorHost.WhenShown("MessageBoxForm", Sub(f) EditorHost.ClickButton(f, "OK"))
            dlg.btnFolder.PerformClick()
            dlg.btnCancel.PerformClick()
        End Sub)

        ' Cancel hands back the step's own style object, unchanged.
        Assert.Same(pStep.NodeStyle, CType(pResult, StepNodeStyleInfo).Style)
        ' The saved Pipes18 is still bold, so the import did not overwrite it.
        Assert.True(CustomFile.FindStyle("Pipes18").FontBold)
        Forget("Pipes18")
    End Sub

    <Fact>
    Public Sub StyleManagerMakesSavesResetsLoadsImportsExportsAndDeletesStyles()
        Dim sFolder As String = NewFolder()
        ' Only the folder matters here; the file is found later by loading that folder.
        StyleFile(sFolder, "Pipeline19")
        Dim sImport As String = StyleFile(NewFolder, "Inspection19")
        Dim sExport As String = IO.Path.Combine(NewFolder, "Export.TMStyle")

        EditorHost.ShowDialog(New frmStyleManager, Sub(ctl)
            Dim frm As frmStyleManager = CType(ctl, frmStyleManager)
            frm.btnNew.PerformClick()
            Dim pNew As StepInfoStyle = CType(frm.PropertyGrid1.SelectedObject, StepInfoStyle)
            EditInGrid(frm.PropertyGrid1, "Name", "Survey19")
            frm.btnSave.PerformClick()
            EditInGrid(frm.PropertyGrid1, "Bold", True)
            frm.btnReset.PerformClick()
            Assert.False(pNew.FontBold)

            ' The folder is set before Load Folder is clicked, and the dialog that the click shows
            ' is accepted with OK.
            StyleManager.StepInfoStyleFolder = sFolder
            EditorHost.WhenShown("DialogForm", Sub(f) EditorHost.ClickButton(f, "OK"))
            frm.btnLoadFolder.PerformClick()
            Assert.Contains("Pipeline19", Names(frm.cmbStyleList.Items))

            AnswerFileDialog(sImport)
            AnswerStyleList()
            frm.btnImport.PerformClick()
            Assert.Contains("Inspection19", Names(frm.cmbStyleList.Items))

            ' Passing the export path makes the list handler answer the save dialog after ticking
            ' every style.
            AnswerStyleList(sExport)
            frm.btnExport.PerformClick()

            frm.cmbStyleList.Text = "Pipeline19"
            EditorHost.WhenShown("MessageBoxForm", Sub(f) EditorHost.ClickButton(f, "Yes"))
            ' Confirms deleting Pipeline19, the style loaded from the folder, so it must leave the
            ' list and never reach the custom file.
            frm.btnDelete.PerformClick()
            Assert.DoesNotContain("Pipeline19", Names(frm.cmbStyleList.Items))
            frm.btnClose.PerformClick()
        End Sub)

        Dim pWorkflowList As New frmImportExportStyles(ReadWriteStepInfoStyle.ReadStylesFromFile(StyleFile(NewFolder, "Valve19", "Hydrant19")))
        ' Restricting the list to the workflow's styles leaves one node out of the file's two
        ' styles.
        pWorkflowList.SetWorkflowStyles(New Collections.Specialized.StringCollection From {"Hydrant19"})
        EditorHost.ShowDialog(pWorkflowList, Sub(f) Assert.Equal(1, pWorkflowList.tvwStyles.Nodes.Count))
        pWorkflowList.Dispose()

        ' The export holds both the new style and the imported one.
        Dim asExported As List(Of String) = Names(ReadWriteStepInfoStyle.ReadStylesFromFile(sExport))
        Assert.Contains("Survey19", asExported)
        Assert.Contains("Inspection19", asExported)
        Dim asSaved As List(Of String) = Names(CustomFile)
        Assert.Contains("Survey19", asSaved)
        Assert.Contains("Inspection19", asSaved)
        Assert.DoesNotContain("Pipeline19", asSaved)
        Forget("Survey19", "Inspection19")
    End Sub

    <Fact>
    Public Sub StyleApiReadsSavesResetsAndRemovesStylesAndStyleFiles()
        Dim pImages As New ImageList
        ' A private manager with its own ImageList, apart from the shared one, so image counts
        ' start from this list.
        Dim pManager As New StyleManager(pImages)
        pManager.Initialize(True)
        ' Initialize(True) must mark every default style as reserved.
        For Each sName As String In StyleManager.msDefaultStyles
            Assert.True(pManager.FindStyle(sName).Reserved)
        Next

        Dim pNew As StepInfoStyle = ReadWriteStepInfoStyle.MakeStyle("Api20", True, New Bitmap(16, 16), Nothing, Nothing)
        pManager.Add(pNew)
        ' The test expects the style's images at indices 0 and 1, and three images in the list in
        ' all.
        Assert.Equal(0, pNew.ImageIndex)
        Assert.Equal(1, pNew.ExecutedImageIndex)
        Assert.Equal(3, pManager.ImageList.Images.Count)
        Assert.True(pManager.SaveStyle(pNew, False))
        ' A style that is not reserved is saved to the user's custom file, and its FileName
        ' records that.
        Assert.Equal(StyleManager.CustomStyleFile, pNew.FileName)

        ' A reserved style is saved into the shipped Default.TMStyle, then put back.
        pManager.HelpStyle.FontBold = True
        Assert.True(pManager.SaveStyle(pManager.HelpStyle, False))
        Dim pDefault As StepInfoStyleList = CType(ReadWriteStepInfoStyle.ReadStylesFromFile(StyleManager.ReservedStyleFile), StepInfoStyleList)
        ' The reserved file is expected to hold seven styles.
        Assert.Equal(7, pDefault.Count)
        Assert.True(pDefault.FindStyle("Help").FontBold)
        pManager.HelpStyle.FontBold = False
        ' Clearing Bold and saving again puts the reserved file back as it was.
        Assert.True(pManager.SaveStyle(pManager.HelpStyle, False))

        Dim pReader As New StyleManager
        pReader.ReadStyles(StyleManager.CustomStylePath, False, False)
        Assert.True(pReader.StyleExists("Api20"))
        Dim pJoined As New StyleManager
        ' The path list starts with an empty entry before the comma; reading must still find
        ' Api20.
        pJoined.ReadStyles("," & StyleManager.CustomStylePath, True, False)
        Assert.True(pJoined.StyleExists("Api20"))

        Dim pUnsaved As New StepInfoStyle("Temp20")
        pUnsaved.IsDirty = True
        pManager.Add(pUnsaved)
        ' A dirty style that was never saved is dropped by the reset and listed in RemovedStyles.
        pManager.DoStyleResetForAll()
        Assert.False(pManager.StyleExists("Temp20"))
        Assert.Contains("Temp20", Names(pManager.RemovedStyles))
        pManager.Remove("Api20")
        Assert.False(pManager.StyleExists("Api20"))

        Dim sFolder As String = NewFolder()
        Dim sFile As String = StyleFile(sFolder, "Api20")
        Dim pExtra As New StepInfoStyle("Extra20")
        ' Writing to an existing file adds to it, so the file then holds Api20 and Extra20 in that
        ' order.
        Assert.True(ReadWriteStepInfoStyle.WriteStyleToFile(pExtra, sFile))
        Assert.Equal({"Api20", "Extra20"}, Names(ReadWriteStepInfoStyle.ReadStylesFromFile(sFile)))
        ' Removal goes by the style's file name, which WriteStyleToFile evidently set, since only
        ' Api20 is then read from the folder.
        Assert.True(ReadWriteStepInfoStyle.RemoveStyleFromFile(pExtra))
        Assert.Equal({"Api20"}, Names(ReadWriteStepInfoStyle.ReadStylesFromFolder(sFolder)))
        Dim sNewFile As String = IO.Path.Combine(NewFolder, "New20.TMStyle")
        ' Writing to a path that does not exist yet creates the file with just that style.
        Assert.True(ReadWriteStepInfoStyle.WriteStyleToFile(New StepInfoStyle("New20"), sNewFile))
        Assert.Equal({"New20"}, Names(ReadWriteStepInfoStyle.ReadStylesFromFile(sNewFile)))
        ' pNew's FileName is the custom file from its earlier save, so this removes Api20 from the
        ' user's file.
        Assert.True(ReadWriteStepInfoStyle.RemoveStyleFromFile(pNew))
        Assert.DoesNotContain("Api20", Names(CustomFile))

        ' With no stored folder setting the built-in folder is given with a trailing separator, as any other.
        Dim sSettings As String = Esri.Apf.Common.Config.AppConfigParams.SettingsFile
        ' The settings file is read first and written back in Finally, so the blank settings used
        ' here do not outlast the test even if the assertion fails.
        Dim sKept As String = IO.File.ReadAllText(sSettings)
        IO.File.WriteAllText(sSettings, "<settings/>")
        Try
            ' The pattern requires the path to end in a backslash or a forward slash.
            Assert.Matches("[\\/]$", New StyleManagerConfig().StepInfoStyleFolder)
        Finally
            IO.File.WriteAllText(sSettings, sKept)
        End Try
    End Sub

    <Fact>
    Public Sub StyleListRemovesAStyleByName()
        Dim pList As New StepInfoStyleList
        pList.Add(New StepInfoStyle("Valves"))
        ' Removing by "valves" empties a list holding "Valves", so removal by name ignores case.
        pList.Remove("valves")
        Assert.Equal(0, pList.Count)
    End Sub

End Class
