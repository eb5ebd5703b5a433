Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports Esri.Apf.Windows.Controls
Imports System.ComponentModel.Design
Imports System.Security.Permissions
Imports Esri.Apf.Apps.TaskAssistantSDK.Common
Imports System.IO

#Region "Class DataFrameItemConverter"

''' <summary>
''' Supplies the drop-down of data frame names from StepConfiguration. The list is rebuilt on
''' every GetStandardValues call, so a value added in ConvertFrom lasts only until the drop-down
''' is next filled.
''' </summary>
Public Class DataFrameItemConverter
  Inherits StringConverter

  ' Our list of standard values.
  Private arrValues As ArrayList

  ' We use the constructor to fill our ArrayList with some
  ' values.
  Sub New()
    'GetDataFrameNames fills arrvalues
    GetDataFrameNames()
  End Sub
  ' The GetStandardValues function returns a 
  ' StandardValuesCollection 
  Public Overrides Function GetStandardValues(ByVal context As _
System.ComponentModel.ITypeDescriptorContext) _
As System.ComponentModel.TypeConverter.StandardValuesCollection
    ' Create a new StandardValuesCollection of our values.
    GetDataFrameNames()
    'we want the dropdown list to show
    Return New TypeConverter.StandardValuesCollection(arrValues)
  End Function 'GetStandardValues

  ''' <summary>
  ''' Always yields at least one name plus a single-space entry. With no data frames the list is
  ''' the default name resource and " ".
  ''' </summary>
  Private Sub GetDataFrameNames()
    arrValues = Nothing

    ' Fill our ArrayList with the data frame names.
    arrValues = New ArrayList(StepConfiguration.Instance.GetDataFrameNames())
    If arrValues.Count = 0 Then
      arrValues.Add(My.Resources.Resources.sDataFrameDefaultName)
    End If
    ' The Contains check keeps a " " returned by the configuration from being listed twice, so a
    ' blank choice appears exactly once.
    If Not arrValues.Contains(" ") Then
      arrValues.Add(" ")
    End If
  End Sub

  Public Overrides Function GetStandardValuesSupported( _
 ByVal context As System.ComponentModel.ITypeDescriptorContext _
 ) As Boolean
    'we want a dropdown list
    Return True
  End Function 'GetStandardValuesSupported

  ''' <summary>
  ''' True makes the grid show a pick-only list rather than a free-text box.
  ''' </summary>
  Public Overrides Function GetStandardValuesExclusive( _
   ByVal context As System.ComponentModel.ITypeDescriptorContext _
   ) As Boolean
    Return True
  End Function 'GetStandardValuesExclusive

  Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
  ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) _
  As Object
    ' value must not be Nothing; GetType on Nothing throws before the base conversion is
    ' reached.
    If value.[GetType]() Is GetType(String) Then

      'so only add to the list if not in the list
      'because the value was typed in, it was accepted and we add to with list of custom entries
      'to skip any list maintenance, just remove this if block
      If Not (arrValues.Contains(value)) Then
        arrValues.Add(value)
        ' Keeps the list in alphabetical order after each insert.
        arrValues.Sort()  'sort
      End If
      Return value

    End If
    Return MyBase.ConvertFrom(context, culture, value)
  End Function 'ConvertFrom

End Class

#End Region

#Region "Class DescriptionItem"

''' <summary>
''' Class DescriptionItem allows the user to configure a description which can be formatted
''' as a RTF string as derived from the RichTextBox.  To allow 
''' the description to be displayed in a PropertyGrid control within the IDE, 
''' <c>DescriptionItemConverter</c> and <c>DescriptionEditor</c> need to be present in the
''' sense that DescriptionItem refers to them.   To ensure the RTF string is saved to the
''' XML workflow file, functions PopulateFromWorkflowXmlNode and WriteToWorkflowXMLString 
''' are provided.  For the PropertyGrid component, functions ConfigFromString and 
''' ConvertToString are also provided.
''' </summary>
<Serializable()> _
<DefaultProperty("Description")> _
<TypeConverter(GetType(DescriptionItemConverter))> _
<LocalizedDescription("DescAttDescriptionItem")> _
<Editor(GetType(DescriptionEditor), GetType(UITypeEditor))> _
Partial Public Class DescriptionItem
  Implements IStepInfoComponentWorkflow
  Implements ICloneable
  Implements IComparable

  ''' <summary>
  ''' Both fields change together: msDescriptionRTF holds the markup and msDescription the plain
  ''' text the RichTextBox renders from it. For example, "{\rtf1...\b Hi\b0\par}" gives "Hi".
  ''' </summary>
  Private msDescriptionRTF As String
  Private msDescription As String ' independent copy of RTF text -- for indexing

#Region "Comments Regarding RichTextBox Implementation"

  'The RichTextBox - Same for VB6
  '    Property RTF
  'Stores and returns a string of ASCII that represents the current contents of the 
  'background document area including embedded OLE objects. You can assign a string to 
  'this property to load RTF text or load an object via its object data. A Collapsible 
  'Strings can be several thousand characters long, and each paragraph element introduces 
  'additional carriage returns and line feeds. Searching and manipulating this string 
  'requires special considerations because the representation of special characters within 
  'an RTF string may not conform to a Unicode string. For example, the carriage return 
  'character in the RTF string is 5 characters versus 1 character for the rich text box 
  'document.
  '
  'This property exposes the only intrinsic means of storing character formatting, 
  'paragraph formatting, and OLE objects in the control. You can use this property to
  'programmatically load RTF information into a user input section at runtime.
  '
  ' Check out the MSDN library entry RTF Property, OLE Object Property

#End Region

  ''' <summary>
  ''' Hidden control used only to translate between RTF and plain text. It is never shown. Not
  ''' serialized: a deserialized item makes a new one when it next needs it.
  ''' </summary>
  <NonSerialized()> Private rtfEdit As New System.Windows.Forms.RichTextBox

  Public Sub New()
    Init()
  End Sub

  ''' <summary>
  ''' The string is parsed as RTF first and kept as plain text if that fails.
  ''' </summary>
  Public Sub New(ByVal sDescription As String)
    SetDescription(sDescription)
  End Sub

  Public Sub New(ByVal pDescription As DescriptionItem)
    ' Runs Init first, so both fields are "" before the copy.
    Me.New()
    CopyStepInfo(pDescription)
  End Sub

  <System.ComponentModel.Description("DescAttDescriptionItem")> _
  <Browsable(False)> _
  Public Property Description() As String
    Get
      Return msDescriptionRTF
    End Get
    Set(ByVal Value As String)
      SetDescription(Value)
    End Set
  End Property

  <System.ComponentModel.Description("DescAttDescriptionItem")> _
  <Browsable(False)> _
  Public ReadOnly Property DescriptionTextLength() As Integer
    Get
      Return msDescription.Length
    End Get
  End Property

  <System.ComponentModel.Description("DescAttDescriptionItem")> _
  <Browsable(False)> _
  Public ReadOnly Property DescriptionText() As String
    Get
      Return msDescription
    End Get
  End Property

  Public Sub CopyDescriptionText(ByVal pStepInfoSource As IStepInfoComponentWorkflow)
    ' Only Nothing or a DescriptionItem is accepted; any other implementation makes CType throw.
    Dim pDescriptionSource As DescriptionItem = CType(pStepInfoSource, DescriptionItem)
    If Not pDescriptionSource Is Nothing Then
      Try
        ' Copies the plain text only, so formatting is dropped and the RTF is regenerated from
        ' the text. Failures are ignored.
        If rtfEdit Is Nothing Then rtfEdit = New System.Windows.Forms.RichTextBox
        rtfEdit.Text = pDescriptionSource.DescriptionText
        msDescription = pDescriptionSource.DescriptionText
        msDescriptionRTF = rtfEdit.Rtf
      Catch ex As Exception
      End Try
    Else
      Init()
    End If
  End Sub

  Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
    Dim pDescriptionSource As DescriptionItem = CType(pStepInfoSource, DescriptionItem)
    If Not pDescriptionSource Is Nothing Then
      ' Copies the RTF, so formatting is kept, unlike CopyDescriptionText.
      SetDescription(pDescriptionSource.Description)
    Else
      Init()
    End If
  End Sub

  Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode
    ' The node text goes through the same RTF-then-plain-text attempt as any other description.
    SetDescription(pNode.InnerText)
  End Sub

  Public Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
    ' descriptionRTF is written only when the markup differs from the unformatted default. The
    ' default is the header the description dialog starts with: Microsoft Sans Serif at \fs17.
    ' Plain text is always written. For example, "...\fs17 Hello\par}" writes only
    ' <description>, while "...\fs17 \b Hi\b0\par}" writes both elements.
    If msDescriptionRTF.Length > 0 Then
      Dim bWriteRTF As Boolean = False
      If (msDescriptionRTF.StartsWith("{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}" & vbCrLf & "\viewkind4\uc1\pard\f0\fs17")) Then
        If (msDescriptionRTF.Contains("\b0") Or msDescriptionRTF.Contains("\i0") Or msDescriptionRTF.Contains("\ulnone") Or msDescriptionRTF.Contains("\strike0") _
         Or msDescriptionRTF.Contains("\qc") Or msDescriptionRTF.Contains("\qr") Or msDescriptionRTF.Contains("\cf0")) Then
          bWriteRTF = True
        Else
          ' The header is removed first so its own \fs17 is not counted. Any \fs left over means
          ' a size change.
          Dim sDescRemainder As String = msDescriptionRTF.Replace("{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}" & vbCrLf & "\viewkind4\uc1\pard\f0\fs17", "")
          If (sDescRemainder.Contains("\fs")) Then
            bWriteRTF = True
          End If
        End If
      Else
        bWriteRTF = True
      End If

      If (bWriteRTF = True) Then
        sBuf.Append(sIndent & "<descriptionRTF><![CDATA[" & msDescriptionRTF.Replace("]]>", "]]]]><![CDATA[>") & "]]></descriptionRTF>" & vbNewLine)
        sBuf.Append(sIndent & "<description><![CDATA[" & msDescription.Replace("]]>", "]]]]><![CDATA[>") & "]]></description>" & vbNewLine)
      Else
        sBuf.Append(sIndent & "<description><![CDATA[" & msDescription.Replace("]]>", "]]]]><![CDATA[>") & "]]></description>" & vbNewLine)
      End If
    Else
      ' An empty description is written as a self-closing element.
      sBuf.Append(sIndent & "<description/>" & vbNewLine)
    End If

  End Sub

  ' This function reads a String as generated by ConvertToString. This string
  ' is in TextOnly format. The RTF specific information is generated in SetDescription.
  Protected Friend Overridable Sub ConfigFromString(ByVal sValue As String)
    ' An empty string leaves the current description unchanged instead of clearing it.
    If (sValue.Length > 0) Then
      SetDescription(sValue)
    End If
  End Sub

  ' converts this object to a TextOnly String without RichText formatting information
  Protected Friend Overridable Function ConvertToString() As String
    Return ToStringInternal()
  End Function

  '********************************************************************************
  'Implement your own complete interface, even if you don't need all items. Don't
  'call internal implementation from within the public interface!!!
  Private Function CloneMe() As Object Implements System.ICloneable.Clone
    Return New DescriptionItem(Me)
  End Function

  Public Shadows Function Clone() As DescriptionItem
    Return CType(CloneMe(), DescriptionItem)
  End Function

  '********************************************************************************
  'for data indexing capability, otherwise not needed
  Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    ' obj must be a DescriptionItem; Nothing or another type throws. Ordering uses the
    ' lower-cased plain text, so formatting and case do not affect it.
    Dim pOtherItem As DescriptionItem = CType(obj, DescriptionItem)
    Return Me.ToStringInternal.ToLower.CompareTo(pOtherItem.ToStringInternal.ToLower)
  End Function

  'this is the internal string used for sorting and indexing
  'note: It does NOT override the ToString function!!!!
  '      This isn't a bug but a feature!!! For data indexing purpose, the
  '      string returned by ToString has to be identical for all instances
  '      DO NOT ADD ANY CLASS MEMBER VARIABLES HERE!!!!
  Protected Friend Function ToStringInternal() As String
    'change this string to change sorting behavior
    Return msDescription
  End Function
  Public Overrides Function ToString() As String
    'to meet internal requirements, ALWAYS return a blank 
    'regardless of how many fields are added/removed/changed inn the future!
    '       NOTE: change to string DOESN'T affect sorting behavior!
    Return " "
  End Function

  Private Sub Init()
    msDescriptionRTF = ""
    msDescription = ""
  End Sub

  Private Sub SetDescription(ByVal sRTF As String)

    ' sRTF must not be Nothing. An empty string clears both fields.
    If (sRTF.Length = 0) Then
      Init()
      Return
    End If

    Dim bSuccess As Boolean = False
    If rtfEdit Is Nothing Then rtfEdit = New System.Windows.Forms.RichTextBox
    Try
      ' Setting Rtf throws for input that is not valid RTF. The fields are assigned only after
      ' it succeeds, so the fallback still sees the old state.
      rtfEdit.Rtf = sRTF
      msDescriptionRTF = sRTF
      msDescription = rtfEdit.Text
      bSuccess = True
    Catch ex As Exception
      bSuccess = False
    End Try

    If (Not bSuccess) Then
      ' The first attempt failed, try it as plain text
      Try
        ' Treats the input as plain text and lets the control produce matching RTF. If this also
        ' fails, both fields keep their previous values.
        rtfEdit.Text = sRTF
        msDescription = sRTF
        msDescriptionRTF = rtfEdit.Rtf
      Catch ex As Exception
      End Try
    End If

  End Sub

End Class

#End Region

#Region "Class DescriptionItemConverter"

''' <summary>
''' Converts a DescriptionItem to and from its plain-text form for the property grid.
''' </summary>
Friend Class DescriptionItemConverter
  Inherits ExpandableObjectConverter

  ' The function will return the type in one direction
  Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, _
  ByVal sourceType As Type) As Boolean

    If (sourceType Is GetType(String)) Then
      Return True
    End If

    Return MyBase.CanConvertFrom(context, sourceType)

  End Function

  Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
  ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object

    If TypeOf value Is String Then
      Try
        Dim d As New DescriptionItem()
        ' "" yields an empty item, because ConfigFromString ignores empty input. Any failure is
        ' rethrown as ArgumentException carrying the offending text.
        d.ConfigFromString(CType(value, String))

        Return d
      Catch
        Throw New ArgumentException( _
        String.Format(My.Resources.Resources.sDescriptionConvertError, CType(value, String)))
      End Try
    End If

    Return MyBase.ConvertFrom(context, culture, value)
  End Function

  Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
  ByVal culture As Globalization.CultureInfo, ByVal value As Object, _
  ByVal destinationType As Type) As Object

    If destinationType Is GetType(String) Then
      If TypeOf value Is DescriptionItem Then
        Dim d As DescriptionItem = CType(value, DescriptionItem)
        ' Only the plain text is returned, so converting it back to a DescriptionItem loses any
        ' formatting.
        Return d.ConvertToString()
      End If
    End If
    Return MyBase.ConvertTo(context, culture, value, destinationType)
  End Function

  Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, _
  ByVal destinationType As Type) As Boolean

    If (destinationType Is GetType(String)) Then
      Return True
    End If

    Return MyBase.CanConvertTo(context, destinationType)
  End Function
End Class

#End Region

#Region "Class EditTaskCategoryConfig"

''' <summary>
''' One named category holding a list of edit task names.
''' </summary>
Public Class EditTaskCategoryConfig
  Inherits CollectionBase
  Implements IStepInfoConfig

  Private msName As String

  Public Sub New(ByVal sEditTaskCategory As String)
    ' "&", the Windows mnemonic prefix, is removed, so "Create &New" becomes "Create New".
    msName = sEditTaskCategory.Replace("&", "")
  End Sub

  ''' <summary>
  ''' If the node has no non-empty category child, Category stays Nothing.
  ''' </summary>
  Public Sub New(ByVal xmlConfig As System.Xml.XmlNode)
    PopulateFromConfigXmlNode(xmlConfig)
  End Sub

  Public ReadOnly Property Category() As String
    Get
      Return msName
    End Get
  End Property

  Public Sub Add(ByVal sEditTask As String)
    List.Add(sEditTask.Replace("&", ""))
  End Sub

  Public Function EditTasks() As IList
    Return List
  End Function

  Public Overrides Function ToString() As String
    Return msName
  End Function

  Public Sub PopulateFromConfigXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoConfig.PopulateFromConfigXmlNode
    Dim xnList As System.Xml.XmlNodeList
    Dim xn As System.Xml.XmlNode
    Dim xnName As String

    ' Picks only child elements with non-empty text, so empty elements are skipped. A repeated
    ' category keeps the last value.
    xnList = pNode.SelectNodes("*[text()!='']")
    For Each xn In xnList
      xnName = xn.Name

      Select Case (xnName)
        Case "category"
          ' Unlike names added through Add and the other constructor, the category read here
          ' keeps any "&".
          msName = xn.InnerText.Trim()
        Case "name"
          Add(xn.InnerText.Trim())
      End Select
    Next

  End Sub

  Public Sub WriteToConfigXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoConfig.WriteToConfigXMLString
    Dim i As Integer

    ' Writes one <edittask> per name and repeats the category in each. The reader accepts any
    ' number of name children under one node.
    For i = 0 To List.Count - 1
      sBuf.Append(sIndent & "<edittask>" & vbNewLine)
      sBuf.Append(sIndent & StepInfoGlobal.sTab & "<name><![CDATA[" & List.Item(i).ToString & "]]></name>" & vbNewLine)
      sBuf.Append(sIndent & StepInfoGlobal.sTab & "<category><![CDATA[" & msName & "]]></category>" & vbNewLine)
      sBuf.Append(sIndent & "</edittask>" & vbNewLine)
    Next

  End Sub

End Class

#End Region

#Region "Class StepEditEventArgs"
''' <summary>
''' Holds the step before and after an edit and whether the edit was saved.
''' </summary>
Public Class StepEditEventArgs
  Inherits EventArgs

  Private mpStepInfoBefore As StepInfo
  Private mpStepInfoAfter As StepInfo
  Private mbSaveChanges As Boolean

  Public Sub New(ByVal pStepInfoBefore As StepInfo, ByVal pStepInfoAfter As StepInfo, _
                  ByVal bSaveChanges As Boolean)
    mpStepInfoBefore = pStepInfoBefore
    mpStepInfoAfter = pStepInfoAfter
    mbSaveChanges = bSaveChanges
  End Sub

  Public ReadOnly Property StepInfoBefore() As StepInfo
    Get
      Return mpStepInfoBefore
    End Get
  End Property

  Public ReadOnly Property StepInfoAfter() As StepInfo
    Get
      Return mpStepInfoAfter
    End Get
  End Property

  Public ReadOnly Property EditsWereSaved() As Boolean
    Get
      Return mbSaveChanges
    End Get
  End Property

End Class

#End Region

#Region "Class StepLabelEditEventArgs"
Public Class StepLabelEditEventArgs
  Inherits StepEventArgs

  Public Sub New(ByVal pStep As StepInfo)
    MyBase.New(pStep)
  End Sub

  Public ReadOnly Property Label() As String
    Get
      ' Reads the name when accessed, not at construction, so later renames show through. mpStep
      ' must not be Nothing.
      Return mpStep.Name
    End Get
  End Property

End Class

#End Region

#Region "Class StepEventArgs"

Public Class StepEventArgs
  Inherits EventArgs

  Protected mpStep As StepInfo

  Public Sub New(ByVal pStep As StepInfo)
    mpStep = pStep
  End Sub

  Public ReadOnly Property StepInfo() As StepInfo
    Get
      Return mpStep
    End Get
  End Property

End Class

#End Region

#Region "Class StepPropertyEventArgs"

Public Class StepPropertyEventArgs
  Inherits EventArgs

  Private mpStepInfo As StepInfo
  Private msLabel As String
  Private mPropertyValue As Object

  Public Sub New(ByVal pStepInfo As StepInfo, ByVal sLabel As String, ByVal objPropertyValue As Object)
    mpStepInfo = pStepInfo
    msLabel = sLabel
    mPropertyValue = objPropertyValue
  End Sub

  Public Sub New(ByVal pStepInfo As StepInfo, ByVal objPropertyValue As Object)
    ' The label is taken from LastEditLabel at construction; pStepInfo must not be Nothing.
    Me.New(pStepInfo, pStepInfo.LastEditLabel, objPropertyValue)
  End Sub

  Public ReadOnly Property StepInfo() As StepInfo
    Get
      Return mpStepInfo
    End Get
  End Property

  Public ReadOnly Property PropertyChanged() As String
    Get
      Return msLabel
    End Get
  End Property

  Public ReadOnly Property PropertyValue() As Object
    Get
      Return mPropertyValue
    End Get
  End Property
End Class

#End Region

#Region "Class SnapAgentInfoEventArgs"
Public Class SnapAgentInfoEventArgs
  Inherits EventArgs

  Private mpSnapAgentInfo As SnapAgentInfo
  Private msLabel As String
  Private mSnapEnum As StepInfo.enumChangeState

  Public Sub New(ByVal pSnapAgentInfo As SnapAgentInfo, ByVal sLabel As String, ByVal Value As StepInfo.enumChangeState)
    mpSnapAgentInfo = pSnapAgentInfo
    msLabel = sLabel
    mSnapEnum = Value
  End Sub

  Public ReadOnly Property SnapAgentInfo() As SnapAgentInfo
    Get
      Return mpSnapAgentInfo
    End Get
  End Property

  Public ReadOnly Property SnapAgentChanged() As String
    Get
      Return msLabel
    End Get
  End Property

  Public ReadOnly Property SnapAgentValue() As StepInfo.enumChangeState
    Get
      Return mSnapEnum
    End Get
  End Property

End Class

#End Region
