' Shows a modal editor for a command parameter string, laid out according to Style as a drop-down,
' a multi-select list, a file path with optional extra text, or a free text box. The caller sets
' Style, ParamValues, Parameters, DialogText and UsingEditTemplates before the form loads. Load
' then builds the choices from ParamValues, selects those found in Parameters and places the
' matching group box on the form. On OK the chosen values are joined back into Parameters with
' semicolons, and callers read Parameters after the dialog returns OK. Cancel does not touch it.
#Region "Imports"
Option Explicit On

Imports System.Windows.Forms

Imports Esri.Apf.Common.CommonUtils
Imports Esri.Apf.Common.Utils

Imports Esri.Apf.Windows.Controls.BaseControls
Imports Esri.Apf.Common.ImageUtils


Imports Esri.Apf.Common.Logging

#End Region

Public Class CmdItemParams
    Inherits Esri.Apf.Windows.BaseForm

#Region "Constructors"
    Public Sub New()
        ' Characters rejected by the free-text validator; Chr(34) is the double quote. A ReadOnly
        ' field can only be assigned here or in its declaration.
        mInvalidChars = New Char(5) {"@"c, "#"c, Chr(34), "<"c, ">"c, "&"c}
        InitializeComponent()
        ' Starts empty so Load and OK can call Length and Split on it even if the caller never
        ' sets Parameters.
        msParams = ""
    End Sub
#End Region

#Region "Members"
    ReadOnly mInvalidChars() As Char
    ''' <summary>
    ''' Chooses which group box Load shows and how OK rebuilds msParams; None and any unlisted value
    ''' fall through to the free text box.
    ''' </summary>
    Private mStyle As enumParameterDialogEditStyle = enumParameterDialogEditStyle.None
    ''' <summary>
    ''' Semicolon-separated choices for DROPDOWN and LIST, but the browse button uses it as the
    ''' OpenFileDialog filter string.
    ''' </summary>
    Private msParamValues As String = ""
    Private msParams As String
    Private msText As String = ""
    ''' <summary>
    ''' Only affects LIST, where it picks which of two fixed identifiers is filtered out of the
    ''' choices.
    ''' </summary>
    Private mbUsingEditTemplates As Boolean
#End Region

#Region "PublicProperties"
    Public WriteOnly Property UsingEditTemplates() As Boolean
        Set(ByVal Value As Boolean)
            mbUsingEditTemplates = Value
        End Set
    End Property

    Public WriteOnly Property Style() As enumParameterDialogEditStyle
        Set(ByVal Value As enumParameterDialogEditStyle)
            mStyle = Value
        End Set
    End Property

    Public WriteOnly Property ParamValues() As String
        Set(ByVal Value As String)
            msParamValues = Value
        End Set
    End Property

    Public Property Parameters() As String
        Get
            Return msParams
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as empty so the Length checks in Load never see a null string.
            If Value Is Nothing Then Value = String.Empty
            msParams = Value
        End Set
    End Property

    Public WriteOnly Property DialogText() As String
        Set(ByVal Value As String)
            msText = Value
        End Set
    End Property

#End Region


    Private Sub CmdItemParams_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c, idx, m As Integer
        Dim item As ParamItem
        Dim grpParam As GroupBox = Nothing
        Dim p As Int32
        Dim param As String
        Dim values(), items() As String
        Dim id As String


        ' -1 means no drop-down entry matched the current value.
        idx = -1
        Select Case mStyle
            Case enumParameterDialogEditStyle.DROPDOWN
                grpParam = grpParamDropDown
                'create dropdown choices list from parameters
                values = msParamValues.Split(";".ToCharArray)
                For Each param In values
                    If param.Length > 0 Then
                        item = New ParamItem(param)
                        cmbDropDown.Items.Add(item)
                    End If
                Next
                'find if current value in list
                If msParams.Length > 0 Then
                    For c = 0 To cmbDropDown.Items.Count - 1
                        item = CType(cmbDropDown.Items.Item(c), ParamItem)
                        ' The comparison ignores case because both sides are lowered. There is no
                        ' Exit For, so if several items match, the last one is selected.
                        p = item.ToStringInternal.ToLower.CompareTo(msParams.ToLower)
                        If p = 0 Then idx = c
                    Next
                    If idx >= 0 Then
                        cmbDropDown.SelectedIndex = idx
                    End If
                End If
                If msText.Length > 0 Then lblDropDown.Text = msText
            Case enumParameterDialogEditStyle.LIST
                grpParam = grpParamList
                id = ""
                ' Any choice containing this identifier anywhere in its text is kept out of the
                ' list.
                If mbUsingEditTemplates Then id = "{C671B640-83B9-11D2-850C-0000F875B9C6}" Else id = "{605F0528-1B64-4862-93B1-484A2C534EA3}"
                'create listbox choices list from parameters
                values = msParamValues.Split(";".ToCharArray)
                For Each param In values
                    If param.Length > 0 AndAlso Not param.Contains(id) Then
                        item = New ParamItem(param)
                        lstParams.Items.Add(item)
                    End If
                Next
                'list all items that are in current value
                lstParams.SelectedItems.Clear()
                If msParams.Length > 0 Then
                    ' Each stored value selects the first list item that matches it without regard
                    ' to case, and values with no match are ignored. For example, "A;x" against
                    ' items a and b selects only a.
                    items = msParams.Split(";".ToCharArray)
                    For Each param In items
                        For m = 0 To lstParams.Items.Count - 1
                            item = CType(lstParams.Items.Item(m), ParamItem)
                            p = item.ToStringInternal.ToLower.CompareTo(param.ToLower)
                            If p = 0 Then
                                lstParams.SelectedIndices.Add(m)
                                Exit For
                            End If
                        Next
                    Next
                End If
                If msText.Length > 0 Then lblList.Text = msText
            Case enumParameterDialogEditStyle.FILE
                grpParam = grpParamBrowse
                chkAppParams.Enabled = False
                ' The path box is filled only when msParams has no semicolon; otherwise the
                ' controls keep their designer values.
                values = msParams.Split(";".ToCharArray)
                c = values.Length
                If c = 1 Then
                    txtParamsBrowse.Text = msParams
                    txtParamsAdditional.Text = ""
                    chkAppParams.Checked = False
                End If
                If msText.Length > 0 Then lblBrowse.Text = msText
            Case enumParameterDialogEditStyle.FILEWITHADDITIONALPARAMS
                grpParam = grpParamBrowse
                chkAppParams.Enabled = True
                values = msParams.Split(";".ToCharArray)
                ' One piece fills only the path. Exactly two, as in "c:\f.txt;-v", fill the path
                ' and the additional box and tick the check box. Three or more pieces leave the
                ' controls untouched.
                Select Case values.Length
                    Case 1
                        txtParamsBrowse.Text = msParams
                        txtParamsAdditional.Text = ""
                        chkAppParams.Checked = False
                    Case 2
                        txtParamsBrowse.Text = values(0)
                        txtParamsAdditional.Text = values(1)
                        chkAppParams.Checked = True
                End Select
                If msText.Length > 0 Then lblBrowse.Text = msText
            Case Else
                grpParam = grpParamOther
                txtParamsOther.Text = msParams
                If msText.Length > 0 Then lblOther.Text = msText
        End Select
        ' The chosen group box is moved onto the form at a fixed position and width, and the form
        ' height becomes the group's height plus 110.
        grpParam.Visible = True
        Me.Height = grpParam.Height + 110
        grpParam.Parent = Me
        grpParam.Left = 4
        grpParam.Top = 45
        grpParam.Width = 535
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim idx As Integer
        Dim item, itm As ParamItem
        ' Set before building the result, so that Close ends a ShowDialog call with OK.
        Me.DialogResult = DialogResult.OK

        Select Case mStyle
            Case enumParameterDialogEditStyle.DROPDOWN
                idx = cmbDropDown.SelectedIndex
                ' With nothing selected, the previous Parameters value is kept.
                If idx >= 0 Then
                    item = CType(cmbDropDown.SelectedItem, ParamItem)
                    msParams = item.ToStringInternal()
                End If
            Case enumParameterDialogEditStyle.LIST
                Dim items As ListBox.SelectedObjectCollection = Me.lstParams.SelectedItems
                msParams = ""
                If items.Count > 0 Then
                    For Each itm In items
                        msParams += ";" & itm.ToStringInternal()
                    Next
                    ' Each item was prefixed with a semicolon, so the first character is dropped:
                    ' items a and b give ";a;b", then "a;b".
                    msParams = msParams.Substring(1)
                End If
            Case enumParameterDialogEditStyle.FILE
                msParams = txtParamsBrowse.Text
            Case enumParameterDialogEditStyle.FILEWITHADDITIONALPARAMS
                msParams = txtParamsBrowse.Text
                If chkAppParams.Checked Then
                    ' Produces the two-piece form that Load splits back into the path and the
                    ' additional text.
                    msParams = msParams & ";" & txtParamsAdditional.Text
                End If
            Case Else
                msParams = txtParamsOther.Text

        End Select
        ' Ensures Parameters never hands Nothing back to the caller.
        If (msParams Is Nothing) Then msParams = String.Empty
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtParams_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtParamsOther.Validating
        e.Cancel = False

        ' Empty text is accepted without checking.
        If txtParamsOther.Text Is Nothing OrElse txtParamsOther.Text.Length <= 0 Then Return


        ' Cancelling Validating keeps focus in the text box until the listed characters are
        ' removed; the message shows all of them.
        If txtParamsOther.Text.IndexOfAny(mInvalidChars) >= 0 Then
            MsgBox(My.Resources.sCommandParameterInvalidChars & "'" & New String(mInvalidChars) & "'", MsgBoxStyle.Exclamation, My.Resources.sCommandParameterInvalidCharsCaption)
            e.Cancel = True
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Me.OpenFileDialog1.Title = My.Resources.sFileOpenDialogSelectFile
        ' Must be a valid OpenFileDialog filter such as "Text|*.txt", because setting Filter
        ' throws otherwise.
        Me.OpenFileDialog1.Filter = msParamValues
        Me.OpenFileDialog1.FilterIndex = 1
        Me.OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtParamsBrowse.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub chkAppParams_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAppParams.CheckedChanged
        ' Keeps the additional text box editable only while its value will be appended on OK.
        txtParamsAdditional.Enabled = chkAppParams.Checked
    End Sub
End Class
