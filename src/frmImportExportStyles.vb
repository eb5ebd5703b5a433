''' <summary>
''' A dialog for picking step info styles to import or export, showing non-reserved styles as
''' checkable tree nodes with their image, colour and font style. The constructor used sets the
''' mode: the StyleManager one exports that manager's styles, and the IList one imports from the
''' given list. SetWorkflowStyles has to be called before the form loads if the list should show
''' only styles named by a workflow. Checking nodes enables the action button. Its click looks up
''' the checked names in the source list, then import hands them back through SelectedStyles, while
''' export writes them to a file the user picks.
''' </summary>
Public Class frmImportExportStyles
    Inherits Esri.Apf.Windows.BaseForm

    Private mbImport As Boolean = True
    ''' <summary>
    ''' Source of both the listed styles and the lookup on click; btnImportExport_Click casts it to
    ''' StepInfoStyleList, so a list of any other type throws there.
    ''' </summary>
    Private lstExistingStyles As IList = Nothing
    'Repository or Workflow Step Info Styles
    Private mbWorkflowOnly As Boolean = False
    ''' <summary>
    ''' Only read when mbWorkflowOnly is True, and SetWorkflowStyles sets both together, so it is
    ''' never read while Nothing.
    ''' </summary>
    Private mWorkflowStyles As Collections.Specialized.StringCollection = Nothing
    'Styles selected for import/export
    Private mSelStyles As StepInfoStyleList = Nothing

    Private mpImageList As System.Windows.Forms.ImageList


    Public Sub New(ByVal pStyleManager As StyleManager)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Styles available for export
        lstExistingStyles = pStyleManager.StepInfoStyles

        ' Exporting
        mbImport = False

        ' Each form gets its own image list, which LoadStyles fills with the style bitmaps.
        mpImageList = New System.Windows.Forms.ImageList
        tvwStyles.ImageList = mpImageList
    End Sub

    'Importing from a file
    Public Sub New(ByVal pStyles As IList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' import styles
        lstExistingStyles = pStyles

        mbImport = True

        mpImageList = New System.Windows.Forms.ImageList
        tvwStyles.ImageList = mpImageList
    End Sub

    'Specifying workflow definition to re-stricte the impots/exports to the styles used in the workflow
    Public Sub SetWorkflowStyles(ByVal sWorkflowStyles As Collections.Specialized.StringCollection)
        mWorkflowStyles = sWorkflowStyles
        mbWorkflowOnly = True
    End Sub

    'We expose the selected styles
    Public Function SelectedStyles() As IList
        ' Nothing after an export, a close or an empty selection; only a successful import sets
        ' it.
        Return mSelStyles
    End Function

    Private Sub frmImportExportStyles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load Style properties on form
        LoadStyles()

        If (mbImport) Then
            Me.Text = My.Resources.sImportStylesCaption
            btnImportExport.Text = My.Resources.sImportStyle
            Me.ToolTip1.SetToolTip(btnImportExport, My.Resources.sImportToolTip)
        Else
            Me.Text = My.Resources.sExportStylesCaption
            btnImportExport.Text = My.Resources.sExportStyle
            Me.ToolTip1.SetToolTip(btnImportExport, My.Resources.sExportToolTip)
        End If
        ' Starts disabled because nothing is checked yet; AfterCheck enables it later.
        btnImportExport.Enabled = False
    End Sub

    Private Sub tvwStyles_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwStyles.AfterSelect
        'Toggle Check box
        If tvwStyles.SelectedNode IsNot Nothing Then
            ' Clicking a row flips its box, which raises AfterCheck and updates the button.
            tvwStyles.SelectedNode.Checked = Not (tvwStyles.SelectedNode.Checked)
        End If
    End Sub

    Private Sub tvwStyles_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwStyles.AfterCheck
        Dim bAnySelected As Boolean = False
        ' Only root nodes are scanned, which is enough because LoadStyles adds nodes only at root
        ' level.
        For Each pNode As TreeNode In tvwStyles.Nodes
            If (pNode.Checked) Then
                bAnySelected = True
                Exit For
            End If
        Next
        btnImportExport.Enabled = bAnySelected
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        'Check all items
        For i As Integer = 0 To tvwStyles.Nodes.Count - 1
            tvwStyles.Nodes(i).Checked = True
        Next
        ' With an empty tree this still enables the button, and a click then reaches the
        ' empty-selection message.
        btnImportExport.Enabled = True
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        'Uncheck all items
        For i As Integer = 0 To tvwStyles.Nodes.Count - 1
            tvwStyles.Nodes(i).Checked = False
        Next
        btnImportExport.Enabled = False
    End Sub

    Private Sub btnImportExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportExport.Click
        'Gather selected style names
        Dim pStyles As New StepInfoStyleList
        For i As Integer = 0 To tvwStyles.Nodes.Count - 1
            If tvwStyles.Nodes(i).Checked Then
                ' Node text is the style name, because LoadStyles creates each node from
                ' pStyle.Name, so FindStyle can match it.
                Dim sName As String = tvwStyles.Nodes(i).Text
                'Add style to list
                pStyles.Add(CType(lstExistingStyles, StepInfoStyleList).FindStyle(sName))
            End If
        Next

        If (mbImport) Then
            'Return selected list to form 
            If pStyles.Count = 0 Then
                ' The form stays open so the user can check styles and try again.
                MsgBox(My.Resources.sImportStylesError, MsgBoxStyle.Information, My.Resources.sImportStylesCaption)
                pStyles = Nothing
                Exit Sub
            End If
            mSelStyles = pStyles
            Me.Close()
        Else
            If (pStyles.Count = 0) Then
                MsgBox(My.Resources.sExportStylesError, MsgBoxStyle.Information, My.Resources.sExportStylesCaption)
                pStyles = Nothing
                Exit Sub
            End If
            'write styles to a file
            'Get the output file
            Dim pCommonDlg As New Esri.Apf.Windows.CommonDlgSupport
            pCommonDlg.InitialFolder = StyleManager.StepInfoStyleFolder
            ' An empty string means the user cancelled the dialog, which is handled below.
            Dim sFileDoc As String = Esri.Apf.Windows.CommonDlgSupport.SaveFileAs(Nothing, My.Resources.sExportStylesCaption, ReadWriteStepInfoStyle.TMSTYLEFILEFILTER)
            If (sFileDoc.Length = 0) Then
                pStyles = Nothing
                Exit Sub
            End If
            ' Refuses to export into a file that IsTAStyleFile accepts.
            If (StyleManager.IsTAStyleFile(sFileDoc)) Then
                MsgBox(String.Format(My.Resources.sExportStylesError2, sFileDoc), MsgBoxStyle.Exclamation, My.Resources.sExportStylesCaption)
                pStyles = Nothing
                Exit Sub
            End If
            Dim sDir As String = System.IO.Path.GetDirectoryName(sFileDoc)
            ' The compare ignores case, so "C:\Styles" and "c:\styles" count as the same system
            ' folder and the export is blocked.
            If (sDir.ToLower.CompareTo(StyleManager.SystemStylePath().ToLower) = 0) Then
                MsgBox(String.Format(My.Resources.sExportStylesError3, sDir), MsgBoxStyle.Exclamation, My.Resources.sExportStylesCaption)
                pStyles = Nothing
                Exit Sub
            End If
            ' Unlike import, export leaves the dialog open so more exports can be done.
            ReadWriteStepInfoStyle.ExportStylesToFile(pStyles, sFileDoc)
        End If

        'Deref style list
        pStyles = Nothing
    End Sub

    'NOTE: This method prevents refresh flicker
    Private Sub LoadStyles()
        ' Redraw is suspended until EndUpdate so each Add and the Sort do not repaint the tree.
        tvwStyles.BeginUpdate()

        If tvwStyles.Nodes.Count > 0 Then tvwStyles.Nodes.Clear()
        ' Reserved styles are skipped. Without a workflow filter every other style is listed, and
        ' with one only names found in mWorkflowStyles are listed.
        For Each pStyle As StepInfoStyle In lstExistingStyles
            'Do not list the system styles
            If pStyle.Reserved = False Then
                'Import: no need to restrict the style * we don't have a workflow
                If mbWorkflowOnly = False Then
                    'Export: list all styles
                    Dim pNode As TreeNode = tvwStyles.Nodes.Add(pStyle.Name)
                    'image index could be 0!
                    If (pStyle.DefaultImage IsNot Nothing) Then
                        'reuse bitmaps for persistent styles
                        pNode.ImageIndex = Esri.Apf.Windows.ImageListUtilities.AddImageToList(mpImageList, pStyle.DefaultImage)
                        ' The same index is used when selected so the icon does not change on
                        ' selection.
                        pNode.SelectedImageIndex = pNode.ImageIndex
                    End If
                    pNode.ForeColor = pStyle.FontColor
                    ' Keeps the tree's font family and size and applies only the style's bold or
                    ' italic settings.
                    pNode.NodeFont = New Font(tvwStyles.Font, pStyle.FontStyle)
                ElseIf (mbWorkflowOnly And mWorkflowStyles.Contains(pStyle.Name)) Then
                    'Define styles for a given workflow definition
                    Dim pNode As TreeNode = tvwStyles.Nodes.Add(pStyle.Name)
                    'image index could be 0!
                    If (pStyle.DefaultImage IsNot Nothing) Then
                        'reuse bitmaps for persistent styles
                        pNode.ImageIndex = Esri.Apf.Windows.ImageListUtilities.AddImageToList(mpImageList, pStyle.DefaultImage)
                        ' The same index is used when selected so the icon does not change on
                        ' selection.
                        pNode.SelectedImageIndex = pNode.ImageIndex
                    End If
                    pNode.ForeColor = pStyle.FontColor
                    pNode.NodeFont = New Font(tvwStyles.Font, pStyle.FontStyle)
                End If

            End If
        Next
        'set the defaults
        For Each pNode As TreeNode In tvwStyles.Nodes
            ' An index of -1 means the style had no image.
            If (pNode.ImageIndex = -1) Then
                ' Pointing one past the last image stops the node from falling back to index 0,
                ' which holds another style's bitmap, so it shows no icon.
                pNode.ImageIndex = mpImageList.Images.Count
                pNode.SelectedImageIndex = pNode.ImageIndex
            End If
        Next
        ' Sorting by text after all nodes are added keeps the list alphabetical whatever order
        ' lstExistingStyles had.
        tvwStyles.Sort()
        tvwStyles.EndUpdate()
    End Sub

End Class
