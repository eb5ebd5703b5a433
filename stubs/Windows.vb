' Stand-in for the absent Esri.Apf.Windows framework: the forms, controls and helpers the library calls.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Esri.Apf.Windows

    ''' <summary>Base of the library's dialogs: logging, a popup note and the neat-line settings.</summary>
    Public Class BaseForm
        Inherits Form

        Private mpPopup As New ToolTip

        Public Property NeatLineHeight As Integer
        Public Property NeatLineMargin As Integer
        Public Property NeatLineShow As Boolean

        Public Sub Log(ByVal sMsg As String)
            Common.Logging.NewLogger.DefaultLogger.Log(Me.Name, sMsg)
        End Sub

        ''' <summary>Shows the text, titled with the caption, at the location in this form's client area.</summary>
        Public Sub ShowPopup(ByVal sText As String, ByVal location As Point, ByVal sCaption As String)
            mpPopup.ToolTipTitle = sCaption
            mpPopup.Show(sText, Me, location, 10000)
        End Sub
    End Class

    ''' <summary>Adds an image to an image list and returns its index there.</summary>
    Public Class ImageListUtilities
        Public Shared Function AddImageToList(ByVal pList As ImageList, ByVal img As Image) As Integer
            pList.Images.Add(img)
            Return pList.Images.Count - 1
        End Function
    End Class

    ''' <summary>The open and save file dialogs; they return "" when cancelled.</summary>
    Public Class CommonDlgSupport
        Public Shared msInitialFolder As String = ""

        Public Property InitialFolder As String
            Get
                Return msInitialFolder
            End Get
            Set(ByVal value As String)
                msInitialFolder = value
            End Set
        End Property

        Public Shared Function OpenFile(ByVal owner As IWin32Window, ByVal sCaption As String, ByVal sFilter As String) As String
            Using dlg As New OpenFileDialog
                Return ShowFileDialog(dlg, owner, sCaption, sFilter)
            End Using
        End Function

        Public Shared Function SaveFileAs(ByVal owner As IWin32Window, ByVal sCaption As String, ByVal sFilter As String) As String
            Using dlg As New SaveFileDialog
                Return ShowFileDialog(dlg, owner, sCaption, sFilter)
            End Using
        End Function

        Private Shared Function ShowFileDialog(ByVal dlg As FileDialog, ByVal owner As IWin32Window, ByVal sCaption As String, ByVal sFilter As String) As String
            dlg.Title = sCaption
            dlg.Filter = sFilter
            If msInitialFolder IsNot Nothing AndAlso msInitialFolder.Length > 0 Then dlg.InitialDirectory = msInitialFolder
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return ""
            msInitialFolder = System.IO.Path.GetDirectoryName(dlg.FileName)
            Return dlg.FileName
        End Function
    End Class

    ''' <summary>Gives a property its place in the list that ApfPropertySorter makes.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class PropertyOrderAttribute
        Inherits Attribute
        Public ReadOnly Property Order As Integer
        Public Sub New(ByVal order As Integer)
            Me.Order = order
        End Sub
    End Class

    ''' <summary>Lists an object's properties in the order of their PropertyOrderAttribute, then by name.</summary>
    Public Class ApfPropertySorter
        Inherits ExpandableObjectConverter

        Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
            Dim pProps As PropertyDescriptorCollection = TypeDescriptor.GetProperties(value, attributes)
            Dim pSorted As New List(Of PropertyDescriptor)
            For Each pProp As PropertyDescriptor In pProps
                pSorted.Add(pProp)
            Next
            pSorted.Sort(Function(a, b)
                             Dim iCmp As Integer = OrderOf(a).CompareTo(OrderOf(b))
                             If iCmp <> 0 Then Return iCmp
                             Return String.Compare(a.Name, b.Name, StringComparison.Ordinal)
                         End Function)
            Dim asNames As New List(Of String)
            For Each pProp As PropertyDescriptor In pSorted
                asNames.Add(pProp.Name)
            Next
            Return pProps.Sort(asNames.ToArray)
        End Function

        Private Shared Function OrderOf(ByVal pProp As PropertyDescriptor) As Integer
            Dim pOrder As PropertyOrderAttribute = TryCast(pProp.Attributes(GetType(PropertyOrderAttribute)), PropertyOrderAttribute)
            If pOrder Is Nothing Then Return Integer.MaxValue
            Return pOrder.Order
        End Function
    End Class

End Namespace

Namespace Esri.Apf.Windows.Controls

    ''' <summary>Base of the library's user controls: a popup note.</summary>
    Public Class BaseControl
        Inherits UserControl

        Private mpPopup As New ToolTip

        Public Sub ShowPopup(ByVal sText As String, ByVal location As Point, ByVal sCaption As String)
            mpPopup.ToolTipTitle = sCaption
            mpPopup.Show(sText, Me, location, 10000)
        End Sub
    End Class

    ''' <summary>A rich text editor: a tool strip with Open, Save, Stamp, Bold, Italic and Underline over a RichTextBox.</summary>
    Public Class RichTextBoxExtended
        Inherits UserControl

        Private WithEvents mpTools As New ToolStrip
        Private WithEvents mpOpen As New ToolStripButton("Open")
        Private WithEvents mpSave As New ToolStripButton("Save")
        Private WithEvents mpStamp As New ToolStripButton("Stamp")
        Private WithEvents mpBold As New ToolStripButton("B")
        Private WithEvents mpItalic As New ToolStripButton("I")
        Private WithEvents mpUnderline As New ToolStripButton("U")
        Private mpText As New RichTextBox

        Public Sub New()
            mpText.Dock = DockStyle.Fill
            mpTools.Items.AddRange(New ToolStripItem() {mpOpen, mpSave, mpStamp, mpBold, mpItalic, mpUnderline})
            Controls.Add(mpText)
            Controls.Add(mpTools)
        End Sub

        Public Property Rtf As String
            Get
                Return mpText.Rtf
            End Get
            Set(ByVal value As String)
                mpText.Rtf = value
            End Set
        End Property

        Public Property ShowOpen As Boolean
            Get
                Return mpOpen.Visible
            End Get
            Set(ByVal value As Boolean)
                mpOpen.Visible = value
            End Set
        End Property

        Public Property ShowSave As Boolean
            Get
                Return mpSave.Visible
            End Get
            Set(ByVal value As Boolean)
                mpSave.Visible = value
            End Set
        End Property

        Public Property ShowStamp As Boolean
            Get
                Return mpStamp.Visible
            End Get
            Set(ByVal value As Boolean)
                mpStamp.Visible = value
            End Set
        End Property

        Private Sub mpOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mpOpen.Click
            Dim sFile As String = CommonDlgSupport.OpenFile(Me, "Open", "Rich text (*.rtf)|*.rtf")
            If sFile.Length > 0 Then mpText.LoadFile(sFile)
        End Sub

        Private Sub mpSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mpSave.Click
            Dim sFile As String = CommonDlgSupport.SaveFileAs(Me, "Save", "Rich text (*.rtf)|*.rtf")
            If sFile.Length > 0 Then mpText.SaveFile(sFile)
        End Sub

        Private Sub mpStamp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mpStamp.Click
            mpText.SelectedText = DateTime.Now.ToString() & " "
        End Sub

        Private Sub mpFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mpBold.Click, mpItalic.Click, mpUnderline.Click
            Dim pStyle As FontStyle = FontStyle.Underline
            If sender Is mpBold Then pStyle = FontStyle.Bold
            If sender Is mpItalic Then pStyle = FontStyle.Italic
            Dim pFont As Font = If(mpText.SelectionFont, mpText.Font)
            mpText.SelectionFont = New Font(pFont, pFont.Style Xor pStyle)
        End Sub
    End Class

End Namespace

' Imported by the library's files, with nothing it uses in them.
Namespace Esri.Apf.Windows.WinForms
End Namespace
Namespace Esri.Apf.Windows.Components
End Namespace
Namespace Esri.Apf.Windows.Controls.BaseControls
End Namespace
