Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Text
Imports System.Xml
Imports System.Collections.Specialized
Imports Esri.Apf.Apps.TaskAssistantSDK.Common

''' <summary>
''' Stores the configuration information of a GP tool
''' </summary>
<Serializable()> Public Class GPItemConfig
  Implements ICloneable, IComparable

#Region "Public Variables"
  ''' <summary>
  ''' GP Tool name
  ''' </summary>
  Public msName As String = ""
  ''' <summary>
  ''' GP Tool display name
  ''' </summary>
  Public msDisplayName As String = ""
  ''' <summary>
  ''' GP Tool description
  ''' </summary>
  Public msDescription As String = ""
  ''' <summary>
  ''' GP Tool category
  ''' </summary>
  Public msCategory As String = ""
  ''' <summary>
  ''' GP Tool Toolbox info
  ''' </summary>
  Public msToolbox As String = ""
  ''' <summary>
  ''' GP Tool type
  ''' </summary>
  Public mToolType As GPToolType
#End Region

#Region "Constructors"

  ''' <summary>
  ''' Uses name with delimeters to get the display name and category if it can
  ''' </summary>
  ''' <param name="sName">String GP Name with delimiters</param>
  Public Sub New(ByVal sName As String)
    MyBase.New()
    Init()
    If sName Is Nothing Then
      Throw New ArgumentNullException(My.Resources.sGPNameNotNull)
    End If

    Dim sTokens() As String = Nothing
    ' The delimiter must sit after the first character, so a leading ';' or '.' is not treated as
    ' a separator. A ';' takes priority, and then any '.' stays inside the parts. For example,
    ' "Box;Tool.x" gives toolbox "Box" and name "Tool.x".
    If sName.IndexOf(";".ToCharArray()) > 0 Then
      sTokens = Split(sName, ";".ToCharArray())
    ElseIf sName.IndexOf(".".ToCharArray()) > 0 Then
      sTokens = Split(sName, ".".ToCharArray())
    End If
    If sTokens IsNot Nothing Then
      ' Only 2 to 4 parts yield a toolbox and name, always from the first two parts. With 5 or
      ' more parts, the whole string is kept as the name and the toolbox keeps its Init default.
      Select Case sTokens.Length
        Case 4
          msToolbox = sTokens(0)
          msName = sTokens(1).Replace("&", "")
        Case 3
          msToolbox = sTokens(0)
          msName = sTokens(1).Replace("&", "")
        Case 2
          msToolbox = sTokens(0)
          msName = sTokens(1).Replace("&", "")
        Case Else
          msName = sName
      End Select
    Else
      msName = sName
    End If

    ' A trailing delimiter, as in "Box;", leaves an empty name, which skips the lookup.
    If msToolbox.Length > 0 And msName.Length > 0 Then
      ' Only the display name and category are taken from the registered item. The description and
      ' tool type keep their Init defaults.
      Dim myGPItem As GPItemConfig = StepConfiguration.Instance.GetGPItem(msToolbox, msName)
      If myGPItem IsNot Nothing Then
        msDisplayName = myGPItem.msDisplayName
        msCategory = myGPItem.msCategory
      End If
    End If

  End Sub

  ''' <summary>
  ''' Instantiates the Step information class
  ''' </summary>
  ''' <param name="sName">String name</param>
  ''' <param name="sDisplayname">String display name</param>
  ''' <param name="sDesc">String description</param>
  ''' <param name="sCategory">String catetory</param>
  ''' <param name="sToolbox">String Toolbox</param>
  ''' <param name="ToolType">GPTooltype</param>
  Public Sub New(ByVal sName As String, ByVal sDisplayname As String, ByVal sDesc As String, ByVal sCategory As String, ByVal sToolbox As String, ByVal ToolType As GPToolType)
    MyBase.new()
    Init()
    ' Name and display name must not be Nothing here. A Nothing description keeps the Init
    ' default, while a Nothing category becomes "". The toolbox is stored as given, without
    ' removing '&'.
    msName = sName.Replace("&", "")
    msDisplayName = sDisplayname.Replace("&", "")
    mToolType = ToolType
    If sDesc IsNot Nothing Then msDescription = sDesc.Replace("&", "")
    If sCategory IsNot Nothing Then
      msCategory = sCategory.Replace("&", "")
    Else
      msCategory = ""
    End If
    msToolbox = sToolbox
  End Sub

  ''' <summary>
  ''' Instantiates the Step information class
  ''' </summary>
  ''' <param name="sName">String name</param>
  ''' <param name="sDisplayname">String display name</param>
  ''' <param name="sDesc">String description</param>
  ''' <param name="sCategory">String catetory</param>
  ''' <param name="sToolbox">String Toolbox</param>
  ''' <param name="sToolType">String tooltype</param>
  Public Sub New(ByVal sName As String, ByVal sDisplayname As String, ByVal sDesc As String, ByVal sCategory As String, ByVal sToolbox As String, ByVal sToolType As String)
    MyBase.new()
    Init()
    msName = sName.Replace("&", "")
    msDisplayName = sDisplayname.Replace("&", "")
    mToolType = StringToToolType(sToolType)
    If sDesc IsNot Nothing Then msDescription = sDesc.Replace("&", "")
    If sCategory IsNot Nothing Then
      msCategory = sCategory.Replace("&", "")
    Else
      msCategory = ""
    End If
    msToolbox = sToolbox
  End Sub

  ''' <summary>
  ''' Copy constructor
  ''' </summary>
  ''' <param name="gpItem">GPItemConfig</param>
  Public Sub New(ByVal gpItem As GPItemConfig)
    MyBase.New()
    CopyConfigInfo(gpItem)
  End Sub

  ''' <summary>
  ''' Instantiates the Step information class using the XmlNode
  ''' </summary>
  ''' <param name="xmlGPConfig">XmlNode</param>
  Public Sub New(ByVal xmlGPConfig As XmlNode)
    MyBase.new()
    ' PopulateFromXmlNode calls Init itself, so elements that are missing or empty keep the
    ' defaults.
    PopulateFromXmlNode(xmlGPConfig)
  End Sub

  ''' <summary>
  ''' Initializes the Step information class members to indicate they are not available.
  ''' </summary>
  Private Sub Init()
    msName = ""
    msDisplayName = ""
    mToolType = GPToolType.GPFunctionTool
    msDescription = My.Resources.sNotAvailable
    msCategory = My.Resources.sNotAvailable
    msToolbox = My.Resources.sNotAvailable
  End Sub

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' String representation of the step information
  ''' </summary>
  ''' <returns>String</returns>
  Public Overrides Function ToString() As String
    Dim sStepInfo As String = ""

    ' Falls back to the name when the display name is empty or matches the not-available text,
    ' ignoring case.
    If msDisplayName.Length > 0 And (msDisplayName.ToLower.CompareTo(My.Resources.sNotAvailable.ToLower()) <> 0) Then
      sStepInfo = msDisplayName
    Else
      sStepInfo = msName
    End If
    Return sStepInfo
  End Function

  ''' <summary>
  ''' Sets the Step information class members from the XmlNode's children
  ''' </summary>
  ''' <param name="pNode">XmlNode</param>
  ''' <remarks>
  ''' <para>The XmlNode must be as follows to be process correctly</para>
  ''' <para>
  ''' <example>
  ''' &lt;gpitem&gt;
  ''' &lt;name&gt;&lt;/name&gt;
  ''' &lt;displayname&gt;&lt;/displayname&gt;
  ''' &lt;toolbox&gt;&lt;/toolbox&gt;
  ''' &lt;category&gt;&lt;/category&gt;
  ''' &lt;desc&gt;GP Task Description&lt;/desc&gt;
  ''' &lt;tooltype&gt;&lt;/tooltype&gt;
  ''' &lt;/gpitem&gt;
  ''' </example>
  ''' </para>
  ''' </remarks>
  Public Sub PopulateFromXmlNode(ByVal pNode As XmlNode)
    Init()
    Dim xmlItem As XmlNode
    Dim sName As String
    ' Only child elements with non-empty text are visited. Unknown element names are ignored, and
    ' a repeated element overwrites the earlier value.
    For Each xmlItem In pNode.SelectNodes("*[text()!='']")
      sName = xmlItem.Name
      Select Case sName
        Case "name"
          msName = xmlItem.InnerText.Trim
        Case "displayname"
          msDisplayName = xmlItem.InnerText.Trim
        Case "toolbox"
          msToolbox = xmlItem.InnerText.Trim
        Case "category"
          msCategory = xmlItem.InnerText.Trim
        Case "desc"
          msDescription = xmlItem.InnerText.Trim
        Case "tooltype"
          ' Any text other than function, model, script or custom (in any case) becomes
          ' GPFunctionTool.
          mToolType = StringToToolType(xmlItem.InnerText.Trim())
      End Select
    Next
  End Sub

  ''' <summary>
  ''' Stores the step information as an XML string
  ''' </summary>
  ''' <param name="sBuf">String Builder</param>
  ''' <param name="sIndent">String </param>
  ''' <param name="bForWorkflow">Boolean</param>
  Public Sub WriteToXMLString(ByVal sBuf As Text.StringBuilder, ByVal sIndent As String, ByVal bForWorkflow As Boolean)
    If bForWorkflow Then
      ' Writes "toolbox;name", the ';' form that the single-string constructor splits back into
      ' toolbox and name. The name sits in CDATA and is not stripped of brackets.
      Dim sToolboxWithName As String = StripBrackets(msToolbox) & ";" & msName
      sBuf.Append(sIndent & "<arcmapgpitem><![CDATA[" & sToolboxWithName & "]]></arcmapgpitem>" & vbCrLf)
    Else
      Dim sbGPInfo As New StringBuilder
      Dim xmlDoc As New XmlDocument
      Try
        sbGPInfo.Append(sIndent & "<gpitem>" & vbCrLf)
        ' Angle brackets are removed from each value so that it cannot open or close a tag in the
        ' generated element.
        sbGPInfo.Append(sIndent & sTab & "<name>" & StripBrackets(msName) & "</name>" & vbCrLf)
        sbGPInfo.Append(sIndent & sTab & "<displayname>" & StripBrackets(msDisplayName) & "</displayname>" & vbCrLf)
        sbGPInfo.Append(sIndent & sTab & "<toolbox>" & StripBrackets(msToolbox) & "</toolbox>" & vbCrLf)
        sbGPInfo.Append(sIndent & sTab & "<category>" & StripBrackets(msCategory) & "</category>" & vbCrLf)
        sbGPInfo.Append(sIndent & sTab & "<desc>" & StripBrackets(msDescription) & "</desc>" & vbCrLf)
        sbGPInfo.Append(sIndent & sTab & "<tooltype>" & ToolTypeToString(mToolType) & "</tooltype>" & vbCrLf)
        sbGPInfo.Append(sIndent & "</gpitem>" & vbCrLf)
        ' The fragment is parsed only to check that it is well formed. If parsing fails, the
        ' exception is swallowed and this item is left out of sBuf without notice.
        xmlDoc.LoadXml(sbGPInfo.ToString)
        sBuf.Append(sbGPInfo.ToString)
      Catch ex As Exception
      Finally
        xmlDoc = Nothing
        sbGPInfo = Nothing
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Copies the Step information class members into this class
  ''' </summary>
  ''' <param name="gpItemInfo">GPItemConfig</param>
  Public Sub CopyConfigInfo(ByVal gpItemInfo As GPItemConfig)
    ' All six fields are overwritten below, so this Init only matters if a later field is added
    ' without a copy line.
    Init()
    msName = gpItemInfo.msName
    msDisplayName = gpItemInfo.msDisplayName
    msCategory = gpItemInfo.msCategory
    msToolbox = gpItemInfo.msToolbox
    msDescription = gpItemInfo.msDescription
    mToolType = gpItemInfo.mToolType
  End Sub

  ''' <summary>
  ''' Return clone object of GPItemConfig
  ''' </summary>
  ''' <returns>Object</returns>
  Private Function CloneMe() As Object Implements ICloneable.Clone
    Return New GPItemConfig(Me)
  End Function

  ''' <summary>
  ''' Return clone object of GPItemConfig
  ''' </summary>
  ''' <returns>GPItemConfig</returns>
  Public Function Clone() As GPItemConfig
    Return CType(CloneMe(), GPItemConfig)
  End Function

#Region "IComparable Interface"

  ''' <summary>
  ''' Compare name of GPItemConfig to another GPItemConfig name one.
  ''' </summary>
  ''' <param name="obj">GPItemConfig</param>
  ''' <returns>Integer</returns>
  Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
    ' Orders by name without regard to case; this is what SortedGPItems relies on. Throws if obj
    ' is not a GPItemConfig.
    Return msName.ToLower.CompareTo(CType(obj, GPItemConfig).msName.ToLower)
  End Function

#End Region
#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Strip out the brackets "<", ">" from the item
  ''' </summary>
  ''' <param name="sItem">String</param>
  ''' <returns>String</returns>
  Private Function StripBrackets(ByVal sItem As String) As String
    Return sItem.Replace("<", "").Replace(">", "").Replace("&", "&amp;")
  End Function

  Private Function StringToToolType(ByVal sToolType As String) As GPToolType
    If sToolType.ToLower.CompareTo("function") = 0 Then Return GPToolType.GPFunctionTool
    If sToolType.ToLower.CompareTo("model") = 0 Then Return GPToolType.GPModelTool
    If sToolType.ToLower.CompareTo("script") = 0 Then Return GPToolType.GPScriptTool
    If sToolType.ToLower.CompareTo("custom") = 0 Then Return GPToolType.GPCustomTool
    Return GPToolType.GPFunctionTool
  End Function

  Private Function ToolTypeToString(ByVal tooltype As GPToolType) As String
    Select Case tooltype
      Case GPToolType.GPFunctionTool
        Return "Function"
      Case GPToolType.GPModelTool
        Return "Model"
      Case GPToolType.GPScriptTool
        Return "Script"
      Case GPToolType.GPCustomTool
        Return "Custom"
    End Select
    ' Reached only for values outside the enum, which are written as "Function".
    Return "Function"
  End Function

#End Region

#Region "Enums"
  Public Enum GPToolType
    GPFunctionTool = 1
    GPModelTool = 2
    GPScriptTool = 3
    GPCustomTool = 4
  End Enum
#End Region

End Class

''' <summary>
''' Hold GP Item
''' </summary>
Public Class GPItemToolboxConfig
  Inherits CollectionBase
  Private msName As String
  Private mGPItemNames As HybridDictionary

  ''' <summary>
  ''' GPItemToolboxConfig item constructor
  ''' </summary>
  ''' <param name="sToolboxName">String toolbox name</param>
  Public Sub New(ByVal sToolboxName As String)
    msName = sToolboxName
    ' True makes name lookups ignore case.
    mGPItemNames = New HybridDictionary(True)
  End Sub

  ''' <summary>
  ''' Toolbox name
  ''' </summary>
  Public ReadOnly Property ToolBox() As String
    Get
      Return msName
    End Get
  End Property

  ''' <summary>
  ''' Add a GPItemConfig to the toolbox
  ''' </summary>
  ''' <param name="gpItem">GPItemConfig</param>
  Public Sub Add(ByVal gpItem As GPItemConfig)
    ' The list keeps every item, including duplicates. The name index keeps only the first item
    ' added for each name, compared without regard to case.
    List.Add(gpItem)
    If Not ContainsGPName(gpItem.msName) Then mGPItemNames.Add(gpItem.msName, gpItem)
  End Sub

  ''' <summary>
  ''' Gets the GPItemConfig list
  ''' </summary>
  ''' <returns>IList</returns>
  Public Function GPItems() As IList
    Return List
  End Function

  ''' <summary>
  ''' Gets the sorted GPItemConfig list
  ''' </summary>
  ''' <returns>IList</returns>
  Public Function SortedGPItems() As IList
    ' InnerList is the collection's own storage, so this sorts in place and also changes the order
    ' GPItems returns.
    Dim aList As ArrayList = InnerList
    aList.Sort()
    Return aList
  End Function

  ''' <summary>
  ''' Checks if the toolbox contains the GP item name
  ''' </summary>
  ''' <param name="sName">String GP item name</param>
  ''' <returns>Boolean</returns>
  Public Function ContainsGPName(ByVal sName As String) As Boolean
    Return mGPItemNames.Contains(sName)
  End Function

  ''' <summary>
  ''' Get the GP Item based on the GP Item name
  ''' </summary>
  ''' <param name="sName">String GP Item name</param>
  ''' <returns>GPItemConfig</returns>
  Public Function GPItemFromGPName(ByVal sName As String) As GPItemConfig
    ' Returns Nothing when no item has this name.
    Return CType(mGPItemNames(sName), GPItemConfig)
  End Function

  ''' <summary>
  ''' Check if Toolbox contains GP items that have text in the display name
  ''' </summary>
  ''' <param name="sText">String text</param>
  ''' <returns>Boolean</returns>
  Public Function ContainsItemsWithText(ByVal sText As String) As Boolean
    Dim myGPItemEnum As IEnumerator = List.GetEnumerator
    Dim myGPItem As GPItemConfig = Nothing
    ' check display names.
    While myGPItemEnum.MoveNext()
      myGPItem = CType(myGPItemEnum.Current, GPItemConfig)
      ' Matches a substring of the display name only, ignoring case. An empty sText matches any
      ' item, but a toolbox with no items still returns False.
      If myGPItem.msDisplayName.ToLower.Contains(sText.ToLower) Then Return True
    End While
    Return False
  End Function

  ''' <summary>
  ''' Returns the toolbox name for toolstring
  ''' </summary>
  ''' <returns>String toolbox name</returns>
  Public Overrides Function ToString() As String
    Return msName
  End Function


End Class
''' <summary>
''' Property editor that selects the GP items of a step
''' </summary>
Public Class GPItemEditor
  Inherits UITypeEditor
  ' Indicates whether the UI Type Editor (a form) was invoked or not.
  Public Shared ControlInvoked As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
    Dim orgGPItem As StepGPInfo = CType(value, StepGPInfo)
    Dim updatedGPItem As StepGPInfo = orgGPItem
    Dim GPItemEditorDlg As New GPItemEditorDlg

    Dim editorService As IWindowsFormsEditorService

    GPItemEditorDlg.AddGPItems(StepConfiguration.Instance.GetAllToolboxes)
    ' Marks the step's current items as selected before the dialog opens.
    GPItemEditorDlg.AddGPItemsPreSelected(orgGPItem.GetItemInfo)

    editorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
    If editorService IsNot Nothing Then
      ' Set before the dialog is shown and never reset here.
      ControlInvoked = True
      If editorService.ShowDialog(GPItemEditorDlg) <> DialogResult.Cancel Then
        ' On Cancel, or when no editor service is available, the original value is returned.
        updatedGPItem = New StepGPInfo(GPItemEditorDlg.GetGPItemsSelected)
      End If
    End If
    GPItemEditorDlg.Dispose()
    GPItemEditorDlg = Nothing

    Return updatedGPItem

  End Function
  ' Indicates whether the UITypeEditor provides a form-based (modal) dialog, 
  ' drop down dialog, or no UI outside of the properties window.
  Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
    ' Modal editing is offered only when the grid supplies an instance; otherwise the base style
    ' applies.
    If context IsNot Nothing AndAlso context.Instance IsNot Nothing Then
      Return UITypeEditorEditStyle.Modal
    End If

    Return MyBase.GetEditStyle(context)
  End Function
End Class
