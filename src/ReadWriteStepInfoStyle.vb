#Region "Imports"
Imports System
Imports System.IO
Imports System.Xml
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Drawing.Design
Imports System.ComponentModel

Imports esriApps = Esri.Apf.Apps.TaskAssistantSDK
Imports logger = Esri.Apf.Common.Logging
#End Region

Public Class ReadWriteStepInfoStyle

#Region "Shared Members"

    ' There used to be an xml format for style files.  The new format is serizlized objects.  (AKA binary)

    ''' <summary>
    ''' The style file filter used for all open file dialogs
    ''' </summary>
    Public Shared ReadOnly TMSTYLEFILEFILTER As String = "TM Style files (*.TMStyle)|*.TMStyle|All files (*.*)|*.*"

#End Region

#Region "Private Data Items"

    Public Sub New()
    End Sub

#End Region

#Region "Shared methods for reading and writing styles"

    ''' <summary>
    ''' Creates a new instance of step info style without images.
    ''' If sStyleName is a reserved style name OR bCheckIsReservedName is False, then bCheckIsReservedName will be ignored.
    ''' </summary>
    ''' <param name="sStyleName">The name for the new Style</param>
    ''' <param name="bCheckIsReservedName">TRUE will check against "Default" or any name used in styles.tmstyle file</param>
    Public Shared Function MakeStyle(ByVal sStyleName As String, ByVal bCheckIsReservedName As Boolean) As StepInfoStyle
        Dim bIsReservedStyle As Boolean = False
        If bCheckIsReservedName = True Then
            bIsReservedStyle = StyleManager.IsReservedStyleName(sStyleName)
        End If

        Return New StepInfoStyle(sStyleName, bIsReservedStyle)
    End Function

    ''' <summary>
    ''' Creates a new instance of step info style with images.
    ''' If sStyleName is a reserved style name OR bCheckIsReservedName is False, then bCheckIsReservedName will be ignored.
    ''' </summary>
    ''' <param name="sStyleName">The name for the new Style</param>
    ''' <param name="bCheckIsReservedName">TRUE will check against "Default" or any name used in styles.tmstyle file</param>
    Public Shared Function MakeStyle(ByVal sStyleName As String, ByVal bCheckIsReservedName As Boolean, ByVal DefaultImage As System.Drawing.Image, ByVal OpenImage As System.Drawing.Image, ByVal SelectedImage As System.Drawing.Image) As StepInfoStyle
        Dim tmpStyle As StepInfoStyle = MakeStyle(sStyleName, bCheckIsReservedName)

        If tmpStyle IsNot Nothing Then
            If DefaultImage IsNot Nothing Then
                tmpStyle.DefaultImage = DefaultImage
            End If
            If OpenImage IsNot Nothing Then
                tmpStyle.OpenImage = OpenImage
            End If
            If SelectedImage IsNot Nothing Then
                tmpStyle.SelectedImage = SelectedImage
            End If
        End If

        tmpStyle.IsDirty = False

        Return tmpStyle
    End Function

    ''' <summary>
    ''' Convienence method to read a list of styles from all files in the specified directory
    ''' </summary>
    ''' <param name="sStyleFolder">The directory to read the styles from</param>
    Public Overloads Shared Function ReadStylesFromFolder(ByVal sStyleFolder As String) As IList
        '
        ' BEGIN UPDATE TO SUPPORT COMMA SEPARATED LIST
        '
        If (sStyleFolder.IndexOf(",".ToCharArray()) > 0) Then
            Dim lstColl As New StepInfoStyleList
            Dim sFolderList As String() = sStyleFolder.Split(",".ToCharArray())
            Dim style As StepInfoStyle
            For Each sPath As String In sFolderList
                Dim lst As StepInfoStyleList = ReadStylesFromFolder(sPath)
                For Each style In lst
                    If lstColl.Contains(style.Name) = False Then
                        lstColl.Add(style)
                    End If
                Next
            Next
            Return lstColl
        End If
        '
        ' END UPDATE TO SUPPORT COMMA SEPARATED LIST
        '
        Dim pStepInfoStyles As New StepInfoStyleList
        If Not System.IO.Directory.Exists(sStyleFolder) Then
            Log("Warning: the folder '" & sStyleFolder & "' does not exist.")
            Return pStepInfoStyles
        End If

        Dim dirinfo As New DirectoryInfo(sStyleFolder)
        Dim arrFileInfo() As FileInfo = dirinfo.GetFiles("*.*")
        For Each fileInfo As FileInfo In arrFileInfo
            Dim bIsStyleFile As Boolean = False
            If fileInfo.Extension.CompareTo("." & StyleManager.TaskManagerStyleExt) = 0 Then
                bIsStyleFile = True
            ElseIf fileInfo.Extension.CompareTo(".xml") = 0 Then
                bIsStyleFile = IsOldStyleFile(fileInfo.FullName)
            End If

            If bIsStyleFile Then
                Dim FileStyles As IList = ReadStylesFromFile(fileInfo.FullName)
                If FileStyles IsNot Nothing Then
                    For Each tmpStyle As StepInfoStyle In FileStyles
                        If pStepInfoStyles.Contains(tmpStyle.Name) = False Then
                            pStepInfoStyles.Add(tmpStyle)
                        End If
                    Next
                End If
            End If
        Next
        dirinfo = Nothing
        Return pStepInfoStyles
    End Function

    ''' <summary>
    ''' Convienence method to read a list of styles from the specified file.
    ''' </summary>
    ''' <param name="sStyleFileName">The directory to read the styles from.</param>
    Public Overloads Shared Function ReadStylesFromFile(ByVal sStyleFileName As String) As IList
        Dim strm As FileStream
        Try
            strm = New FileStream(sStyleFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Catch ex As Exception
            LogException("Exception opening style file: '" & sStyleFileName & "': ", ex)
            Return Nothing
        End Try

        Dim styles As IList
        Try
            styles = ReadStylesFromStream(strm)
        Catch ex As Exception
            LogException("Exception reading '" & sStyleFileName & "'. May not be a style file: ", ex)
            styles = Nothing
        End Try
        If strm IsNot Nothing Then
            strm.Close()
            strm = Nothing
        End If
        Return styles
    End Function

    ''' <summary>
    ''' Convienence method to read a list of styles from the specified stream
    ''' </summary>
    ''' <param name="stm">Stream to read the styles from</param>
    Public Overloads Shared Function ReadStylesFromStream(ByVal stm As Stream) As IList
        If stm.Length = 0 Then
            Return New StepInfoStyleList()
        End If

        Dim formatter As New SoapFormatter
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        formatter.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
        StyleTypeBinder.Restrict(formatter)

        Dim singlestyle As StepInfoStyle = Nothing
        Dim lStyles As StepInfoStyleList = Nothing

        Dim ex As Exception = Nothing
        Try

            Dim o As Object = formatter.Deserialize(stm)
            Try
                lStyles = CType(o, esriApps.StepInfoStyleList)
            Catch exTemp As Exception
                lStyles = Nothing
                ex = exTemp
            End Try

            If lStyles Is Nothing Then
                Try
                    singlestyle = CType(o, esriApps.StepInfoStyle)
                    singlestyle.SetDefaultFonts()
                Catch exTemp As Exception
                    singlestyle = Nothing
                    ex = exTemp
                End Try
            End If

        Catch exTemp As Exception
            ex = exTemp
        Finally
            formatter = Nothing
        End Try

        If lStyles Is Nothing And singlestyle Is Nothing Then
            Throw New ApplicationException(My.Resources.sStyleFileReadError & " ", ex)
        ElseIf lStyles Is Nothing Then
            lStyles = New StepInfoStyleList()
            lStyles.Add(singlestyle)
        End If


        For Each singlestyle In lStyles
            If StyleManager.IsReservedStyleName(singlestyle.Name) Then
                singlestyle.SetStyleAsReserved()
            End If
            singlestyle.IsDirty = False
        Next

        Return lStyles
    End Function

    ''' <summary>
    ''' Writes the supplied style to disk.  This will write a single style file
    ''' for Custom styles; Eash Custom style will in the single file.  For Reserved styles (included in the styles.tmstyle file),
    ''' the entire styles collection will be written into that file.
    ''' This method will create a new disk file or will append to an existing disk file.  
    ''' </summary>
    ''' <param name="pStepInfoStyle">The style to save to disk.</param>
    Public Overloads Shared Function WriteStyleToFile(ByVal pStepInfoStyle As StepInfoStyle) As Boolean
        If pStepInfoStyle Is Nothing Then Return False
        Dim sTargetFile As String = pStepInfoStyle.FileName
        If sTargetFile Is Nothing Then sTargetFile = ""

        Return WriteStyleToFile(pStepInfoStyle, sTargetFile)
    End Function

    ''' <summary>
    ''' Writes the supplied style to disk.  This will write a single style file
    ''' for Custom styles; Eash Custom style will in the single file.  For Reserved styles (included in the styles.tmstyle file),
    ''' the entire styles collection will be written into that file.
    ''' This method will create a new disk file or will append to an existing disk file. 
    ''' </summary>
    ''' <param name="pStepInfoStyle">The style to save to disk.</param>
    ''' <param name="sTargetFile">The disk file to save it to.  If sTargetFile is a zero length string, uses the FileName property of the supplied style for the target file.</param>
    ''' <remarks>When saving a style to disk, styles except for the "Default" Custom style are only allowed a name change.  The style name can not be changed to the name of any other style and a style can not be changed to the "Default" style name.</remarks>
    Public Overloads Shared Function WriteStyleToFile(ByVal pStepInfoStyle As StepInfoStyle, ByVal sTargetFile As String) As Boolean
        'a return value of true means that the Style File Collection was changed.
        Dim bCheckForReservedName As Boolean = False
        Dim bRetValue As Boolean = False

        If sTargetFile.Length = 0 Then
            If StyleManager.IsReservedStyleName(pStepInfoStyle.Name) Then
                pStepInfoStyle.SetStyleAsReserved()
                sTargetFile = StyleManager.ReservedStyleFile
            Else
                sTargetFile = StyleManager.CustomStyleFile
            End If

            bCheckForReservedName = True
        End If

        'create a formatter that will control the serialization format
        Dim formatter As New SoapFormatter
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        formatter.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
        StyleTypeBinder.Restrict(formatter)

        Dim mgrStyleList As StepInfoStyleList = Nothing
        Dim strm As FileStream = Nothing

        If IsOldStyleFile(sTargetFile) Then
            Try
                strm = New FileStream(sTargetFile, FileMode.Create)
                formatter.Serialize(strm, pStepInfoStyle)
                strm.Flush()

                If StyleManager.IsReservedStyleName(pStepInfoStyle.Name) Then
                    pStepInfoStyle.SetStyleAsReserved()
                End If
                pStepInfoStyle.SetFileName(sTargetFile)
                bRetValue = True

            Catch ex As Exception
                LogException("Exception saving StepInfoStyle to '" & sTargetFile & "': ", ex)
                Dim sErrMsg As String = String.Format(My.Resources.sStyleFileSaveError, sTargetFile)
                MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sSaveStyleCaption)
                pStepInfoStyle.SetFileName("")
            End Try

            Try
                If strm IsNot Nothing Then
                    strm.Close()
                End If
                strm = Nothing
            Catch exTemp As Exception
            End Try

        Else
            'Deserialize styles into list
            'Remove all styles of that name
            'add style
            'serialize list 
            Try
                strm = New FileStream(sTargetFile, FileMode.OpenOrCreate, FileAccess.Read)
                If strm.Length > 0 Then
                    mgrStyleList = CType(formatter.Deserialize(strm), esriApps.StepInfoStyleList)
                Else
                    mgrStyleList = New StepInfoStyleList
                End If

                Dim pStoredStyle As StepInfoStyle
                For Each pStoredStyle In mgrStyleList
                    If pStoredStyle.Name.ToLower.CompareTo(pStepInfoStyle.Name.ToLower) = 0 Then
                        mgrStyleList.Remove(pStoredStyle)
                        Exit For
                    End If
                Next
                mgrStyleList.Add(pStepInfoStyle)

            Catch ex As Exception
                LogException("Exception saving StepInfoStyle to '" & sTargetFile & "': ", ex)
                Dim sErrMsg As String = String.Format(My.Resources.sStyleFileSaveError, sTargetFile)
                MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sSaveStyleCaption)
            End Try

            Try
                If strm IsNot Nothing Then
                    strm.Close()
                End If
                strm = Nothing
            Catch ex As Exception
            Finally
            End Try

            Try
                If mgrStyleList IsNot Nothing Then
                    strm = New FileStream(sTargetFile, FileMode.Create)
                    formatter.Serialize(strm, mgrStyleList)
                    strm.Flush()

                    pStepInfoStyle.SetFileName(sTargetFile)
                    bRetValue = True

                End If

            Catch ex As Exception
                LogException("Exception saving StepInfoStyle to '" & sTargetFile & "': ", ex)
                Dim sErrMsg As String = String.Format(My.Resources.sStyleFileSaveError, sTargetFile)
                MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sSaveStyleCaption)
                pStepInfoStyle.SetFileName("")
            End Try

            Try
                If strm IsNot Nothing Then
                    strm.Close()
                End If
                strm = Nothing
            Catch ex As Exception
            End Try

        End If

        formatter = Nothing

        Return bRetValue

    End Function

    ''' <summary>
    ''' Write the supplied styles to the custom style file of each style.
    ''' </summary>
    ''' <param name="pStyles">The list of styles to save</param>
    ''' <remarks>To keep the style as reserved, the style name cannot be changed from the original, supplied
    ''' reserved style name</remarks>
    Public Overloads Shared Function SaveCustomStylesToFile(ByVal pStyles As StepInfoStyleList) As Boolean
        Return SaveCustomStylesToFile(pStyles, StyleManager.CustomStyleFile)
    End Function

    ''' <summary>
    ''' Write the supplied styles to the supplied target file.
    ''' </summary>
    ''' <param name="pStyles">The list of styles to save</param>
    ''' <param name="sTargetFile">File to use as save target</param>
    ''' <remarks>This method will ALWAYS save a style as CUSTOM.</remarks>
    Public Overloads Shared Function SaveCustomStylesToFile(ByVal pStyles As StepInfoStyleList, ByVal sTargetFile As String) As Boolean
        'Only the non-reserved styles of pStyles are written to the target file.
        If pStyles IsNot Nothing Then
            Dim CustomStyles As New StepInfoStyleList
            For Each pStepInfoStyle As StepInfoStyle In pStyles
                If pStepInfoStyle.Reserved = False Then
                    CustomStyles.Add(pStepInfoStyle)
                    pStepInfoStyle.SetFileName(sTargetFile)
                End If
            Next
            Return ExportStylesToFile(CustomStyles, sTargetFile)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Export the supplied list of steps to the specified file
    ''' </summary>
    ''' <param name="pStyles">The collection of styles to export</param>
    ''' <param name="sTargetFile">The name of the file to export to.</param>
    Public Shared Function ExportStylesToFile(ByVal pStyles As StepInfoStyleList, ByVal sTargetFile As String) As Boolean
        '
        ' NO CHECKING BEGIN
        '
        Dim bRetValue As Boolean = False
        If sTargetFile.Length = 0 Then
            Return bRetValue
        End If

        'create a formatter that will control the serialization format
        Dim formatter As New SoapFormatter
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple

        Dim strm As System.IO.FileStream = Nothing

        Try
            If pStyles IsNot Nothing Then

                '
                ' BUG 218, 219. (NO FILE OR FOLDER FOR EXPORT STYLE)
                ' 
                Dim sDir As String = System.IO.Path.GetDirectoryName(sTargetFile)
                If Not System.IO.Directory.Exists(sDir) Then
                    System.IO.Directory.CreateDirectory(sDir)
                End If
                '
                ' NO CHECKING END
                '
                strm = New System.IO.FileStream(sTargetFile, System.IO.FileMode.Create)
                formatter.Serialize(strm, pStyles)
                strm.Flush()

                bRetValue = True

            End If

        Catch ex As Exception
            LogException("Exception exporting styles to '" & sTargetFile & "': ", ex)
            Dim sErrMsg As String = String.Format(My.Resources.sStyleFileExportError, sTargetFile)
            MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sExportStylesCaption2)
        End Try

        Try
            If strm IsNot Nothing Then
                strm.Close()
            End If
            strm = Nothing
        Catch exTemp As Exception
        Finally
        End Try


        formatter = Nothing
        Return bRetValue
    End Function

    ''' <summary>
    ''' Read the supplied step from it's orignial style file (probably not the most efficient thing).
    ''' </summary>
    ''' <param name="pStepInfoStyle">The step to remove.</param>
    Public Shared Function RemoveStyleFromFile(ByVal pStepInfoStyle As StepInfoStyle) As Boolean
        Dim bRetValue As Boolean = False
        Dim bStyleRemoved As Boolean = False
        Dim sStyleFile As String = pStepInfoStyle.FileName
        If sStyleFile.Length = 0 Then
            'A FileName of zero length indicates that the style is not yet saved to a disk file.
            Return True
        End If

        If IsOldStyleFile(sStyleFile) Then
            If System.IO.File.Exists(sStyleFile) Then
                System.IO.File.Delete(sStyleFile)
            End If
            bStyleRemoved = True
        Else
            'create a formatter that will control the serialization format
            Dim formatter As New SoapFormatter
            formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            formatter.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
            StyleTypeBinder.Restrict(formatter)

            Dim strm As FileStream = Nothing

            Dim mgrStyleList As StepInfoStyleList = Nothing

            Try
                strm = New FileStream(sStyleFile, FileMode.Open, FileAccess.Read)
                If strm.Length > 0 Then
                    mgrStyleList = CType(formatter.Deserialize(strm), StepInfoStyleList)
                Else
                    mgrStyleList = New StepInfoStyleList
                End If

                Dim pStoredStyle As StepInfoStyle
                For Each pStoredStyle In mgrStyleList
                    If pStoredStyle.Name.ToLower.CompareTo(pStepInfoStyle.Name.ToLower) = 0 Then
                        mgrStyleList.Remove(pStoredStyle)
                        Exit For
                    End If
                Next

            Catch ex As Exception
                LogException("Exception removing StepInfoStyle from '" & sStyleFile & "': ", ex)
                Dim sErrMsg As String = String.Format(My.Resources.sStyleFileRemoveError, pStepInfoStyle.Name)
                MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sRemoveStyleCaption2)
            End Try

            Try
                If strm IsNot Nothing Then
                    strm.Close()
                End If
                strm = Nothing
            Catch ex As Exception
            End Try

            Try
                If mgrStyleList IsNot Nothing Then
                    strm = New FileStream(sStyleFile, FileMode.Create)
                    formatter.Serialize(strm, mgrStyleList)
                    strm.Flush()
                    bStyleRemoved = True
                End If
            Catch ex As Exception
                LogException("Exception removing StepInfoStyle from '" & sStyleFile & "': ", ex)
                Dim sErrMsg As String = String.Format(My.Resources.sStyleFileRemoveError, pStepInfoStyle.Name)
                MsgBox(sErrMsg & ControlChars.NewLine & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, My.Resources.sRemoveStyleCaption2)
            End Try

            Try
                If strm IsNot Nothing Then
                    strm.Close()
                End If
                strm = Nothing
            Catch ex As Exception
            Finally
            End Try

            formatter = Nothing
        End If

        Return bStyleRemoved

    End Function

    Public Shared Function IsOldStyleFile(ByVal sStyleFile As String) As Boolean
        Dim formatter As New SoapFormatter
        formatter.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        formatter.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
        StyleTypeBinder.Restrict(formatter)

        Dim singlestyle As StepInfoStyle = Nothing
        Dim strm As FileStream = Nothing

        Dim bIsOldStyleFile As Boolean = False
        Try
            strm = New FileStream(sStyleFile, FileMode.Open, FileAccess.Read)
            singlestyle = CType(formatter.Deserialize(strm), StepInfoStyle)
            bIsOldStyleFile = True
        Catch ex As Exception
        End Try

        Try
            If strm IsNot Nothing Then
                strm.Close()
            End If
            strm = Nothing
        Catch ex As Exception
        End Try
        formatter = Nothing

        Return bIsOldStyleFile
    End Function

    '*******************************************************************************************************************
    ' Logger Methods
    '*******************************************************************************************************************
    Protected Shared Sub Log(ByVal sMsg As String)
        logger.NewLogger.DefaultLogger.Log(sMsg)
    End Sub

    Protected Shared Sub LogException(ByVal sMsg As String, ByVal ex As Exception)
        logger.NewLogger.DefaultLogger.LogException(sMsg, ex)
    End Sub

#End Region

#Region "Types a style file may hold"

    ''' <summary>
    ''' Lets a formatter create only the types a style file holds: the style list, its styles and
    ''' their images, colors and values. Any other type named in a file is refused before it is made.
    ''' Mono asks the binder only about types outside mscorlib, so the same check also serves as the
    ''' surrogate selector, which Mono asks about every type it reads.
    ''' </summary>
    Private Class StyleTypeBinder
        Inherits SerializationBinder
        Implements ISurrogateSelector

        Private Shared ReadOnly mAllowedTypes As Type() = {GetType(esriApps.StepInfoStyleList), GetType(esriApps.StepInfoStyle), _
            GetType(ArrayList), GetType(Object()), GetType(System.Drawing.Bitmap), GetType(System.Drawing.Imaging.Metafile), _
            GetType(System.Drawing.Color), GetType(String), GetType(Byte()), GetType(Boolean), GetType(Short), GetType(Integer), GetType(Long)}

        Public Shared Sub Restrict(ByVal formatter As SoapFormatter)
            Dim pBinder As New StyleTypeBinder
            formatter.Binder = pBinder
            formatter.SurrogateSelector = pBinder
        End Sub

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each pType As Type In mAllowedTypes
                If pType.FullName = typeName Then Return pType
            Next
            Throw New SerializationException("A style file may not hold the type '" & typeName & "'.")
        End Function

        Public Function GetSurrogate(ByVal type As Type, ByVal context As StreamingContext, ByRef selector As ISurrogateSelector) As ISerializationSurrogate Implements ISurrogateSelector.GetSurrogate
            If Array.IndexOf(mAllowedTypes, type) < 0 Then Throw New SerializationException("A style file may not hold the type '" & type.FullName & "'.")
            selector = Nothing
            Return Nothing
        End Function

        Public Sub ChainSelector(ByVal selector As ISurrogateSelector) Implements ISurrogateSelector.ChainSelector
            Throw New NotSupportedException
        End Sub

        Public Function GetNextSelector() As ISurrogateSelector Implements ISurrogateSelector.GetNextSelector
            Return Nothing
        End Function
    End Class

#End Region

End Class
