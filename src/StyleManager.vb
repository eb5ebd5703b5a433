Imports System
Imports System.Drawing
Imports System.IO
Imports System.Collections
Imports System.Windows.Forms
Imports Esri.Apf.Common.CommonUtils
Imports Esri.Apf.Common.ConfigFile
Imports Esri.Apf.Common.IO
Imports Esri.Apf.Common.Logging
Imports Esri.Apf.Windows
Imports Esri.Apf.Windows.WinForms
Imports Esri.Apf.Windows.Components
Imports Esri.Apf.Common.ImageUtils

''' <summary>
''' The style manager class maintains settings for the steps in a task.
''' </summary>
''' 
Public Class StyleManager

    Private mpStyles As New StepInfoStyleList
	Private Shared msCurrentFolder As String = ""
	Private Shared msSystemStylePath As String = StyleManagerConfig.Instance.StepInfoStyleFolder

	Private mpImageList As System.Windows.Forms.ImageList
	Public Const RootStyleName As String = "Root"
	Public Const ParentStyleName As String = "Parent"
	Public Const TaskStyleName As String = "Task"
	Public Const HelpStyleName As String = "Help"
	Public Const MandatoryStyleName As String = "Mandatory"
	Public Const WarningStyleName As String = "Warning"
	Public Const InformationStyleName As String = "Information"
    Public Shared TaskManagerStyleExt As String = "TMStyle"
	Private Shared sReservedStyleFile As String = "Default." & TaskManagerStyleExt		' DO NOT LOCALIZE
	Private Shared sCustomStyleFile As String = "Custom." & TaskManagerStyleExt			' DO NOT LOCALIZE

	Private mpSavedStyles As StepInfoStyleList
    Private mpRemovedStyles As StepInfoStyleList

    ''' <summary>
    ''' The match ignores case and surrounding spaces and only accepts the seven names in
    ''' msDefaultStyles. A Nothing argument throws.
    ''' </summary>
    Public Shared Function IsReservedStyleName(ByVal sStyleName As String) As Boolean
        Dim arrStyles As ArrayList
        Dim sReservedStyleName As String
        Dim bResult As Boolean

        arrStyles = New ArrayList(msDefaultStyles)
        For Each sReservedStyleName In arrStyles
            If sReservedStyleName.Trim.ToLower.CompareTo(sStyleName.Trim.ToLower) = 0 Then
                bResult = True
                Exit For
            End If
        Next
        Return bResult
    End Function

	''' <summary>
	''' Only Root, Parent and Task count, compared ignoring case and trimming only the argument.
	''' </summary>
	Public Shared Function IsTATreeStyleName(ByVal sStyleName As String) As Boolean
		If sStyleName.Trim.ToLower.CompareTo(RootStyleName.ToLower) = 0 Then Return True
		If sStyleName.Trim.ToLower.CompareTo(ParentStyleName.ToLower) = 0 Then Return True
		If sStyleName.Trim.ToLower.CompareTo(TaskStyleName.ToLower) = 0 Then Return True
		Return False
	End Function

	''' <summary>
	''' For example, a folder setting of C:\\Styles\\ becomes C:\Styles: doubled backslashes
	''' collapse, then one trailing backslash is cut.
	''' </summary>
	Public Shared Function SystemStylePath() As String
		Dim sValue As String = msSystemStylePath.Replace("\\", "\")

		If sValue.EndsWith("\") Then
			sValue = sValue.Substring(0, sValue.Length - 1)
		End If
		Return sValue
	End Function

	Public Shared ReadOnly Property CustomStylePath() As String
		Get
            Return TAMCommon.CurrentUserStylePath
		End Get
	End Property

	Public Shared ReadOnly Property ReservedStyleFile() As String
		Get
            Return (FileName.EnsureHasTrailingSeparator(msSystemStylePath) & sReservedStyleFile).Replace("\\", "\")
		End Get
	End Property

    Public Shared ReadOnly Property CustomStyleFile() As String
        Get
            Return CustomStylePath & "\" & sCustomStyleFile
        End Get
    End Property

	''' <summary>
	''' The comparison is by exact path text, ignoring case, so another spelling of the same path
	''' returns False.
	''' </summary>
	Public Shared Function IsTAStyleFile(ByVal sStyleFile As String) As Boolean
		If sStyleFile.ToLower.CompareTo(ReservedStyleFile.ToLower) = 0 Then
            Return True
        End If
		If sStyleFile.ToLower.CompareTo(CustomStyleFile.ToLower) = 0 Then
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property SavedStyles() As StepInfoStyleList
        Get
            Return mpSavedStyles
        End Get
    End Property      

    Public ReadOnly Property RemovedStyles() As StepInfoStyleList
        Get
            Return mpRemovedStyles
        End Get
    End Property

	''' <summary>
	''' This constructor builds its own image list, while the other shares the caller's, so stored
	''' indices refer to whichever list is held.
	''' </summary>
	Public Sub New()
        mpImageList = New System.Windows.Forms.ImageList
        ResetSessionStyleLists()

	End Sub

	Public Sub New(ByVal pImageList As System.Windows.Forms.ImageList)
		mpImageList = pImageList
        ResetSessionStyleLists()
	End Sub

	Public Sub Initialize(ByVal bCreateDefaultStyles As Boolean)
		'IMPORTANT - you cannot set bCreateDefaultStyles=true because otherwise saving a StepInfoStyle
		'will cause the user to reconfirm resetting the style.

		If mpStyles.Count > 0 Then
			Me.Log("Initialize - already called. Exiting.")
			Return
		End If

        If System.IO.File.Exists(CustomStyleFile) = False Then

            'If the user doesn't have a styles file in their profile folder then check if the user has a TAM v1.3 style file somewhere
            '(also look in the TAM v1.2 and TAM v2.0 folders just in case)
            For Each sPreviousTamStyleFolder As String In TAMCommon.PreviousTAMs_CurrentUserStylePath
                ' Each earlier folder has its own Try, so a folder that fails to copy just moves
                ' the search on. Only the first custom file found is copied.
                Try
                    Dim sCustomStylesFile As String = sPreviousTamStyleFolder & "\" & sCustomStyleFile
                    If System.IO.File.Exists(sCustomStylesFile) Then
                        If System.IO.Directory.Exists(TAMCommon.CurrentUserStylePath) = False Then
                            System.IO.Directory.CreateDirectory(TAMCommon.CurrentUserStylePath)

                        End If
                        System.IO.File.Copy(sCustomStylesFile, CustomStyleFile)
                        Exit For
                    End If
                Catch ex As Exception
                    'Do nothing
                End Try
            Next
        End If

        ' create a custom style file if it's not already there. This is important because the user will 
        ' likely go to the custom file automatically and we want them to find something uptodate there.
        If System.IO.File.Exists(CustomStyleFile) = False Then
            ' mpStyles is always empty here, because Initialize returns earlier whenever it holds
            ' any style.
            ReadWriteStepInfoStyle.SaveCustomStylesToFile(mpStyles)

        End If

		Me.Log("System style folder : " & SystemStylePath())
		Me.Log("Custom style folder : " & CustomStylePath)
        ' The system folder is read before the user folder, and duplicate names are skipped, so a
        ' system style wins over a same-named custom style. Both reads append, and the comma join
        ' relies on neither folder path containing a comma.
        ReadStyles(SystemStylePath() & "," & CustomStylePath, True, False)	'do not show display message because it is too easy to delete the custom style file

		If bCreateDefaultStyles Then
			CreateDefaultStyles()
		End If

        ' This runs last so that a freshly initialized manager reports no saved or removed styles.
        ResetSessionStyleLists()
	End Sub

    ''' <summary>
    ''' The existing list instances are cleared rather than replaced, so references already taken
    ''' from SavedStyles or RemovedStyles stay valid and become empty.
    ''' </summary>
    Public Sub ResetSessionStyleLists()
        If mpSavedStyles Is Nothing Then
            mpSavedStyles = New StepInfoStyleList
        End If
        mpSavedStyles.Clear()
        If mpRemovedStyles Is Nothing Then
            mpRemovedStyles = New StepInfoStyleList
        End If
        mpRemovedStyles.Clear()
    End Sub

	Public Sub ClearAll()
		mpStyles.Clear()
	End Sub


	''' <summary>
	''' Looks for and reads styles from files in the given path
	''' </summary>
	''' <param name="sStyleFolder"></param>
	''' <param name="bDisplayMsg">Determines if a user message should display when an error occurs.
	''' This is true by default but should be set to false when reading default styles during startup.
	''' In this way the user isn't notified about possible duplicate or problem styles that the would
	''' otherwise not know about or could easily end up corrupting their custom styles file.
	''' </param>
	''' <returns></returns>
	''' <remarks></remarks>
    Public Overridable Function ReadStyles(ByVal sStyleFolder As String, ByVal bAppend As Boolean, ByVal bDisplayMsg As Boolean) As Integer
        ' The comma split allows several folders in one string. Each folder is read even if an
        ' earlier one does not exist.
        Dim sPath As String

        ' check if the system style folder is multiple folders, separated by " , "

        If sStyleFolder.IndexOf(",".ToCharArray) >= 0 Then
            Dim sStyleFolders As String() = sStyleFolder.Split(",".ToCharArray)
            ' create a reader for each folder
            For Each sPath In sStyleFolders
                ReadStylesInternal(sPath, bAppend, bDisplayMsg)
            Next
        Else
            ReadStylesInternal(sStyleFolder, bAppend, bDisplayMsg)
        End If

        ' StylesLoaded is raised once, after all folders, and the return value is the total style
        ' count rather than the number just read.
        OnStylesLoaded(EventArgs.Empty)

        Return mpStyles.Count
    End Function

    Private Sub ReadStylesInternal(ByVal sStyleFolder As String, ByVal bAppend As Boolean, ByVal bDisplayMsg As Boolean)
        Dim pInfoStyle As StepInfoStyle
        Dim fsStyles As System.IO.FileStream
        Dim bDuplicates As Boolean
        Dim colStyleList As IList

        If System.IO.Directory.Exists(sStyleFolder) = False Then
            Me.Log("Warning: the folder '" & sStyleFolder & "' does not exist.")		' DO NOT LOCALIZE
            Exit Sub
        End If

		' This is a shared field, so StepInfoStyleFolder reports the last folder any instance has
		' read.
		msCurrentFolder = FileName.EnsureHasTrailingSeparator(sStyleFolder)

        Dim diStyleFolder As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(sStyleFolder)

        ' if not bAppend, and folder has files *.tmstyle, clear mpStyles
        If Not bAppend Then
            Dim iStyleFileCount As Integer = diStyleFolder.GetFiles("*." & TaskManagerStyleExt).Length
            If iStyleFileCount > 0 Then
                ClearAll()
            End If
        End If

        ' if a current style is read from file, if there is an existing style  with the same style name, 
        ' skip the current style and save the duplicate style name and continue
        ' there is a message existing at the end of the loop 
        bDuplicates = False

        Dim fiFile As System.IO.FileInfo
        For Each fiFile In diStyleFolder.GetFiles("*." & TaskManagerStyleExt)
            ' OpenRead sits outside the Try, so a file that cannot be opened ends the whole read
            ' with an exception.
            fsStyles = fiFile.OpenRead
            Try
                colStyleList = ReadWriteStepInfoStyle.ReadStylesFromStream(fsStyles)

                For Each pInfoStyle In colStyleList
                    ' The first style loaded under a name is kept. Later duplicates are dropped
                    ' without being recorded.
                    If StyleExists(pInfoStyle.Name) Then
                        ' a style with the same name exists
                        bDuplicates = True
                    Else
                        pInfoStyle.SetFileName(fiFile.FullName)
                        Add(pInfoStyle)
                    End If

                Next
            Catch ex As Exception
                LogException("Exception reading >>'" & fiFile.Name & "'<<. May not be a style file: " & vbCrLf, ex)
            End Try
            ' The stream is closed after every file, including one whose contents failed to parse.
            If Not fsStyles Is Nothing Then fsStyles.Close()
        Next fiFile

        ' if there are duplicate style name, display a messagebox
        If bDuplicates And bDisplayMsg Then
            MsgBox(My.Resources.sStyleLoadError, MsgBoxStyle.Information, My.Resources.sStyleLoadErrorCaption)
        End If
    End Sub

    ''' <summary>
    ''' Each comma-separated file is read with messages enabled.
    ''' </summary>
    Public Function ReadStyleFiles(ByVal sFileName As String, ByVal bOverwrite As Boolean) As Integer
        ' check if the system style folder is multiple folders, separated by " , "

        If sFileName.IndexOf(",".ToCharArray) > 0 Then
            Dim sStyleFiles As String() = sFileName.Split(",".ToCharArray)
            ' create a reader for each folder
            For Each sPath In sStyleFiles
                ReadStyleFile(sPath, bOverwrite, True)
            Next
        Else
            ReadStyleFile(sFileName, bOverwrite, True)
        End If
        OnStylesLoaded(EventArgs.Empty)
        Return mpStyles.Count
    End Function

    Public Function ReadStyleFile(ByVal sFileName As String, ByVal bOverwrite As Boolean) As Boolean
        Return ReadStyleFile(sFileName, bOverwrite, True)
    End Function

	''' <summary>
	''' With bOverwrite, a same-named style is replaced, which raises StyleRemoved and then
	''' StyleAdded. Without it, the existing style is kept and one message is shown for each
	''' duplicate when bShowMsg is set.
	''' </summary>
	Public Function ReadStyleFile(ByVal sFileName As String, ByVal bOverwrite As Boolean, ByVal bShowMsg As Boolean) As Boolean
		Dim pInfoStyle As StepInfoStyle
		Dim colStyleList As IList

		If IO.File.Exists(sFileName) = False Then
			Me.Log("Warning: the file '" & sFileName & "' does not exist.")				' DO NOT LOCALIZE
			Return False
		End If

		Try
			colStyleList = ReadWriteStepInfoStyle.ReadStylesFromFile(sFileName)
			' A Nothing result is treated as not a style file, and nothing is added.
			If colStyleList Is Nothing Then
				Me.Log("Exception reading >>'" & sFileName & "'<<. May not be a style file")	' DO NOT LOCALIZE
				Return False
			End If
            For Each pInfoStyle In colStyleList
                pInfoStyle.SetFileName(sFileName)
                Dim bCanAdd As Boolean = True
                If bOverwrite = False Then
                    If StyleExists(pInfoStyle.Name) Then
                        bCanAdd = False
                        If bShowMsg Then
                            MsgBox(My.Resources.sStyleLoadNameError & vbCrLf & vbCrLf & My.Resources.sStyleLoadingError, _
                                    MsgBoxStyle.Information, _
                                    My.Resources.sStyleLoadErrorCaption)
                        End If

                    End If
                End If
                If bCanAdd Then
                    Add(pInfoStyle, True)
                End If
            Next

            ' This returns True even if every style in the file was skipped as a duplicate.
            Return True
        Catch ex As Exception
			LogException("Exception reading >>'" & sFileName & "'<<. May not be a style file: " & vbCrLf, ex)
            Return False
        End Try
    End Function

	Public Function SaveStyle(ByVal pStepInfoStyle As StepInfoStyle, ByVal bSaveAs As Boolean) As Boolean
		Dim bResult As Boolean
		Dim sFileName As String

        ' no style is selected
		If pStepInfoStyle Is Nothing Then Return False

		bResult = False
		sFileName = pStepInfoStyle.FileName
		' A style that was never saved goes to the shared Default file if it is reserved,
		' otherwise to the user's Custom file.
		If sFileName.Length = 0 Then
			' the file is not yet saved in a file
			If pStepInfoStyle.Reserved = True Then
				' current style is reserved style
                sFileName = StyleManager.ReservedStyleFile
			Else
				' current style is created by user
			    sFileName = StyleManager.CustomStyleFile
			End If
			' returns a new filename
			bSaveAs = True
		End If
		Try
			If ReadWriteStepInfoStyle.WriteStyleToFile(pStepInfoStyle, sFileName) Then
				' The dirty flag, file name and image indices are updated before StyleSaved, so
				' handlers see the saved state.
				pStepInfoStyle.IsDirty = False
                pStepInfoStyle.SetFileName(sFileName)
                UpdateStyleImageIndeces(pStepInfoStyle)

                'Fire an event that informs other objects (e.g. the TAM and StyleEditor) that this style has been saved
                'and that they should update the information stored for this style (if they are holding such info)
                OnStyleSaved(New StepInfoStyleEventArgs(pStepInfoStyle))

                bResult = True
			End If
		Catch ex As Exception
			LogException("Exception saving StepInfoStyle to '" & sFileName & "': ", ex)		' DO NOT LOCALIZE
            Dim sMessage As String = String.Format(My.Resources.sStyleFileSaveError, sFileName)
            MsgBox(sMessage & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sSaveStyleCaption)
        End Try
		Return bResult

	End Function

	''' <summary>
	''' Only StyleReset is raised here, and listeners are expected to restore the values. A style
	''' that is neither reserved nor saved has nothing to return to, so it gets False and the
	''' callers remove it.
	''' </summary>
	Public Function ResetStyle(ByVal pStepInfoStyle As StepInfoStyle) As Boolean
		If (pStepInfoStyle.Reserved = True) Or (pStepInfoStyle.FileName.Length > 0) Then
			OnStyleReset(New StepInfoStyleEventArgs(pStepInfoStyle))
			Return True
		Else
			Return False
		End If
	End Function

	Public Function SaveAllStyles(ByVal bPrompt As Boolean) As Boolean
		Dim result As MsgBoxResult
		Dim bSaveChanges As Boolean
		Dim bOK As Boolean
		Dim bNewStyle As Boolean

		bSaveChanges = True

		If StylesAreDirty() Then
			If bPrompt Then
				result = MsgBox(My.Resources.sStyleFileSaveChanges, MsgBoxStyle.AbortRetryIgnore _
				 Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, _
				 My.Resources.sStyleFileSaveChangesCaption)
				' Cancel returns before anything changes. No resets dirty styles instead of saving
				' them, and any other answer saves.
				If result = MsgBoxResult.Cancel Then
					Return False
				ElseIf result = MsgBoxResult.No Then
					bSaveChanges = False
				End If
			End If
		Else
			' no dirty style, no change, save is successful
			Return True
		End If

		bOK = True
		bNewStyle = False

		' store reset style in a temporary list before remove them from styles list
		' otherwise, will have problem using the iterator and the item loop
		Dim temp As New Collection
		For Each pStyle As StepInfoStyle In mpStyles
			If pStyle.IsDirty Then
				If bSaveChanges Then
					' the list will be saved in the same as previous for loop
					' if there are new styles, user needs to use the saveas feature
					If pStyle.Name.ToLower.CompareTo("new style") = 0 Then		' DO NOT LOCALIZE
						bNewStyle = True
					Else
						If Not SaveStyle(pStyle, False) Then
							bOK = False
						End If
					End If
				Else
					' the list will be reset to new value (the original value)
					If Not ResetStyle(pStyle) Then
						temp.Add(pStyle)
					End If
				End If
			End If
		Next
		' if a style has no file yet, add(editor style list)=true
		' remove the StepInfoStyle from list
		For i As Integer = 1 To temp.Count
			Dim aStepInfoStyle As StepInfoStyle = CType(temp.Item(i), StepInfoStyle)
			Try
				mpStyles.Remove(aStepInfoStyle)
				' OnStyleRemoved also records the style in RemovedStyles.
				OnStyleRemoved(New StepInfoStyleEventArgs(aStepInfoStyle))
			Catch
				Log("error removing style " & aStepInfoStyle.Name)						' DO NOT LOCALIZE
			End Try
		Next
		If bNewStyle Then
			bOK = False
			MsgBox(My.Resources.sStylesNotSaved, MsgBoxStyle.Information, My.Resources.sSaveStyleCaption)
		End If

		Return bOK

	End Function

	Public Function DoStyleResetForAll() As Boolean
		Dim bOK As Boolean

		bOK = True

		' store reset style in a temporary list before remove them from styles list
		' otherwise, will have problem using the iterator and the item loop
		Dim temp As New Collection
		For Each pStyle As StepInfoStyle In mpStyles
			If pStyle.IsDirty Then
				If Not ResetStyle(pStyle) Then
					temp.Add(pStyle)
				End If
			End If
		Next
		' if a style has no file yet, add(editor style list)=true
		' remove the StepInfoStyle from list
		For i As Integer = 1 To temp.Count
			Dim aStepInfoStyle As StepInfoStyle = CType(temp.Item(i), StepInfoStyle)
			Try
				mpStyles.Remove(aStepInfoStyle)
				OnStyleRemoved(New StepInfoStyleEventArgs(aStepInfoStyle))
			Catch
				Log("error removing style " & aStepInfoStyle.Name)						' DO NOT LOCALIZE
			End Try
		Next

		' This is always True. Styles that cannot be reset are removed instead.
		Return bOK

	End Function

	Public Function StylesAreDirty() As Boolean
		For Each pInfoStyle As StepInfoStyle In mpStyles
			If pInfoStyle.IsDirty Then
			    Return True
			End If
		Next
		Return False

	End Function

#Region "Default styles"

    Public Shared ReadOnly msDefaultStyles As String() = {RootStyleName, ParentStyleName, TaskStyleName, HelpStyleName, MandatoryStyleName, WarningStyleName, InformationStyleName}

    Public ReadOnly Property RootStyle() As StepInfoStyle
        Get
            Return Me(RootStyleName)
        End Get
    End Property

    Public ReadOnly Property ParentStyle() As StepInfoStyle
        Get
            Return Me(ParentStyleName)
        End Get
    End Property

    Public ReadOnly Property TaskStyle() As StepInfoStyle
        Get
            Return Me(TaskStyleName)
        End Get
    End Property

    Public ReadOnly Property HelpStyle() As StepInfoStyle
        Get
            Return Me(HelpStyleName)
        End Get
    End Property

    Public ReadOnly Property MandatoryStyle() As StepInfoStyle
        Get
            Return Me(MandatoryStyleName)
        End Get
    End Property

    Public ReadOnly Property WarningStyle() As StepInfoStyle
        Get
            Return Me(WarningStyleName)
        End Get
    End Property

    Public ReadOnly Property InformationStyle() As StepInfoStyle
        Get
            Return Me(InformationStyleName)
        End Get
    End Property

#End Region

	''' <summary>
	''' A missing name makes this add every missing default style, then look again. A name that is
	''' not a default still returns Nothing, but the defaults are added as a side effect.
	''' </summary>
	Default Public ReadOnly Property DefaultStyle(ByVal sName As String) As StepInfoStyle
		Get
			Dim pInfoStyle As StepInfoStyle

			pInfoStyle = FindStyle(sName)
			If pInfoStyle Is Nothing Then
                ' default style is missing from the styles collection
                CreateDefaultStyles()
                pInfoStyle = FindStyle(sName)
            End If
			Return pInfoStyle

		End Get
	End Property

	Public Function FindStyle(ByVal sStyleName As String) As StepInfoStyle
		Return mpStyles.FindStyle(sStyleName)
	End Function

	Public Function StyleExists(ByVal sStyleName As String) As Boolean
		Return mpStyles.Contains(sStyleName)
	End Function

	''' <summary>
	''' Duplicate names are not checked here, so callers must check them. Image indices are filled
	''' before StyleAdded is raised.
	''' </summary>
	Public Sub Add(ByVal pStepInfoStyle As StepInfoStyle)
		' presumably a style with the same name is not in the styles list
	    UpdateStyleImageIndeces(pStepInfoStyle)
		mpStyles.Add(pStepInfoStyle)
        OnStyleAdded(New StepInfoStyleEventArgs(pStepInfoStyle))
	End Sub

	''' <summary>
	''' Without bOverWrite, a new style whose name already exists is ignored without notice.
	''' </summary>
	Public Sub Add(ByVal pStepInfoStyle As StepInfoStyle, ByVal bOverWrite As Boolean)
		Dim pStyle As StepInfoStyle

		pStyle = FindStyle(pStepInfoStyle.Name)
		If pStyle IsNot Nothing Then
		    If bOverWrite = False Then Exit Sub
		    mpStyles.Remove(pStyle)
		    OnStyleRemoved(New StepInfoStyleEventArgs(pStyle))
		End If
		Me.Add(pStepInfoStyle)
	End Sub


    Public Sub Remove(ByVal sStyleName As String)
        Dim pInfoStyle As StepInfoStyle

        pInfoStyle = FindStyle(sStyleName)
        Remove(pInfoStyle)
    End Sub

    ''' <summary>
    ''' Nothing is ignored, so Remove by an unknown name does nothing.
    ''' </summary>
    Public Sub Remove(ByVal pStepInfoStyleExisting As StepInfoStyle)

        If pStepInfoStyleExisting IsNot Nothing Then
            mpStyles.Remove(pStepInfoStyleExisting)
            OnStyleRemoved(New StepInfoStyleEventArgs(pStepInfoStyleExisting))
        End If
    End Sub

	''' <summary>
	''' Each index is filled only while it is still -1, so calling this again never adds images
	''' twice for the same slot. A style with default, open and selected images can add up to nine
	''' entries: the three images, plus separate greyscale conversions for the executed set and for
	''' the invalid-evaluated set.
	''' </summary>
	Public Sub UpdateStyleImageIndeces(ByVal pStepInfoStyle As StepInfoStyle)

		If (pStepInfoStyle.ImageIndex = -1) And (Not pStepInfoStyle.DefaultImage Is Nothing) Then pStepInfoStyle.ImageIndex = AddImageToImageList(pStepInfoStyle.DefaultImage, -1)

		If (pStepInfoStyle.OpenImageIndex = -1) And (Not pStepInfoStyle.OpenImage Is Nothing) Then pStepInfoStyle.OpenImageIndex = AddImageToImageList(pStepInfoStyle.OpenImage, pStepInfoStyle.ImageIndex)

		If (pStepInfoStyle.SelectedImageIndex = -1) And (Not pStepInfoStyle.SelectedImage Is Nothing) Then pStepInfoStyle.SelectedImageIndex = AddImageToImageList(pStepInfoStyle.SelectedImage, pStepInfoStyle.ImageIndex)

		If (pStepInfoStyle.ExecutedImageIndex = -1) And (Not pStepInfoStyle.DefaultImage Is Nothing) Then pStepInfoStyle.ExecutedImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.DefaultImage), -1)

		If (pStepInfoStyle.ExecutedOpenImageIndex = -1) And (Not pStepInfoStyle.OpenImage Is Nothing) Then pStepInfoStyle.ExecutedOpenImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.OpenImage), pStepInfoStyle.ImageIndex)

		If (pStepInfoStyle.ExecutedSelectedImageIndex = -1) And (Not pStepInfoStyle.SelectedImage Is Nothing) Then pStepInfoStyle.ExecutedSelectedImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.SelectedImage), pStepInfoStyle.ImageIndex)

		If (pStepInfoStyle.InvalidEvaluatedImageIndex = -1) And (Not pStepInfoStyle.DefaultImage Is Nothing) Then pStepInfoStyle.InvalidEvaluatedImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.DefaultImage), -1)

		If (pStepInfoStyle.InvalidEvaluatedOpenImageIndex = -1) And (Not pStepInfoStyle.OpenImage Is Nothing) Then pStepInfoStyle.InvalidEvaluatedOpenImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.OpenImage), pStepInfoStyle.ImageIndex)

        If (pStepInfoStyle.InvalidEvaluatedSelectedImageIndex = -1) And (Not pStepInfoStyle.SelectedImage Is Nothing) Then pStepInfoStyle.InvalidEvaluatedSelectedImageIndex = AddImageToImageList(Convert2Greyscale(pStepInfoStyle.SelectedImage), pStepInfoStyle.ImageIndex)
    End Sub

    Public Sub UpdateAllStyleImageIndeces()
        For Each pStepInfoStyle As StepInfoStyle In mpStyles
            UpdateStyleImageIndeces(pStepInfoStyle)
        Next
        OnStylesUpdated(EventArgs.Empty)
    End Sub

	Private Function AddImageToImageList(ByVal img As System.Drawing.Image, ByVal DefaultIndex As Integer) As Integer

		'If there is no image, simply returns the DefaultIndex

		If img Is Nothing Then
			Return DefaultIndex
		Else
			Return ImageListUtilities.AddImageToList(mpImageList, img)
		End If

    End Function

	''' <summary>
	''' The getter always returns the folder with a trailing separator. ReadStylesInternal
	''' overwrites it whenever a folder is read.
	''' </summary>
	Public Shared Property StepInfoStyleFolder() As String
		Get
			If msCurrentFolder.Length = 0 Then
				' not read from file yet
				msCurrentFolder = StyleManagerConfig.Instance.StepInfoStyleFolder
				If msCurrentFolder.Length = 0 Then
                    ' current application path
                    'Return Application path by default to keep backward compatibility in the current release.
                    msCurrentFolder = Application.StartupPath
                End If
			End If
			msCurrentFolder = FileName.EnsureHasTrailingSeparator(msCurrentFolder)
			Return msCurrentFolder

		End Get
		Set(ByVal Value As String)
			msCurrentFolder = FileName.EnsureHasTrailingSeparator(Value)
		End Set
	End Property

	Public ReadOnly Property ImageList() As System.Windows.Forms.ImageList
		Get
			Return mpImageList
		End Get
	End Property

	''' <summary>
	''' This is the live list, so changes made through it raise no events and assign no image
	''' indices.
	''' </summary>
	Public ReadOnly Property StepInfoStyles() As IList
		Get
			Return mpStyles
		End Get
	End Property

	' EVENTS
	Public Event StyleAdded(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs)
    Public Event StyleRemoved(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs)
    Public Event StylesLoaded(ByVal sender As Object, ByVal e As EventArgs)
    Public Event StylesUpdated(ByVal sender As Object, ByVal e As EventArgs)
    Public Event StyleReset(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs)
	Public Event StyleSaved(ByVal sender As Object, ByVal e As StepInfoStyleEventArgs)

	Protected Sub OnStyleAdded(ByVal e As StepInfoStyleEventArgs)
		RaiseEvent StyleAdded(Me, e)
	End Sub

	''' <summary>
	''' The style is recorded before the event is raised, so handlers already see it in
	''' RemovedStyles.
	''' </summary>
	Protected Sub OnStyleRemoved(ByVal e As StepInfoStyleEventArgs)
		mpRemovedStyles.Add(e.StepInfoStyle)
		RaiseEvent StyleRemoved(Me, e)
	End Sub

	Protected Sub OnStylesLoaded(ByVal e As EventArgs)
		RaiseEvent StylesLoaded(Me, e)
	End Sub

	Protected Sub OnStylesUpdated(ByVal e As EventArgs)
		RaiseEvent StylesUpdated(Me, e)
	End Sub

	Protected Sub OnStyleReset(ByVal e As StepInfoStyleEventArgs)
		RaiseEvent StyleReset(Me, e)
	End Sub

	''' <summary>
	''' The style is recorded before the event is raised, so handlers already see it in SavedStyles.
	''' </summary>
	Protected Sub OnStyleSaved(ByVal e As StepInfoStyleEventArgs)
		mpSavedStyles.Add(e.StepInfoStyle)
		RaiseEvent StyleSaved(Me, e)
	End Sub

    ''' <summary>
    ''' Existing styles with a default name are left untouched. Only missing names get a new
    ''' reserved style.
    ''' </summary>
    Private Sub CreateDefaultStyles()
        ' since style list can be incompatible if current style file is created by old version
        ' check the default styles cause some program failture
        ' if any default style is missing, create the missing style so that exception is not thrown

        Dim arrStyles As ArrayList
        Dim sStyleName As String

        arrStyles = New ArrayList(msDefaultStyles)
        For Each sStyleName In arrStyles
            If mpStyles.Contains(sStyleName) Then
            Else
                Add(New StepInfoStyle(sStyleName, True))
                Me.Log("Created default style '" & sStyleName & "'")
            End If
        Next
    End Sub

    Protected Sub Log(ByVal sMsg As String)
        Esri.Apf.Common.Logging.NewLogger.DefaultLogger().Log(sMsg)
    End Sub

    Protected Sub LogException(ByVal sMsg As String, ByVal ex As Exception)
        Esri.Apf.Common.Logging.NewLogger.DefaultLogger().LogException(sMsg, ex)
    End Sub

End Class
