' Holds a step's chosen construction tool and the configuration records that describe the
' available tools. ConstructionToolItem stores a tool GUID plus a category. Apart from the paths
' that clear the item, the GUID is always set through SetConstructionTool, which looks it up in
' the categories from StepConfiguration.Instance to derive the display name. The item reads and
' writes itself as a semicolon-joined "tool;category" pair in workflow XML, but as a comma-joined
' pair in ConfigFromString. ConstructionToolCategoryConfig groups ConstructionToolItemConfig
' records under one name, and each record is filled from and written back to a config XML element.
Imports System.Collections.Specialized
Imports System.Xml
Imports System.Text
Imports System.ComponentModel

#Region "ConstructionToolItem"
<System.SerializableAttribute()> _
<DefaultProperty("Tool")> _
<LocalizedDescriptionAttribute("DescAttConstructionToolItem")> _
Partial Public Class ConstructionToolItem
    Implements IStepInfoComponentWorkflow, ICloneable, IComparable

    ''' <summary>
    ''' GUID of the chosen tool, compared case-insensitively against the configured tools when the
    ''' name is derived.
    ''' </summary>
    Private msConstructionTool As String
    ''' <summary>
    ''' Display name derived from msConstructionTool by SetConstructionTool: the configured caption,
    ''' the GUID itself when no tool matches, or empty when the lookup throws. It is only assigned
    ''' together with the GUID, so the two stay in step.
    ''' </summary>
    Private msConstructionToolName As String
    Private msCategory As String    'The construction category is entered in the configuration file for the item 

    ''' <summary>
    ''' Empty item; WriteToWorkflowXMLString emits an empty &lt;construction_tool/&gt; element for
    ''' it.
    ''' </summary>
    Public Sub New()
        msConstructionTool = ""
        msConstructionToolName = ""
        msCategory = ""
    End Sub
    ''' <summary>
    ''' Runs the configuration lookup at once, so ToolName is ready as soon as the item exists; the
    ''' category starts empty.
    ''' </summary>
    Public Sub New(ByVal sConstructionTool As String)
        SetConstructionTool(sConstructionTool)
        msCategory = ""
    End Sub

    ''' <summary>
    ''' Fields are cleared first, then CopyStepInfo re-runs the name lookup for the source's GUID
    ''' rather than taking its cached name.
    ''' </summary>
    Public Sub New(ByVal pConstructionItem As ConstructionToolItem)
        Me.New() 'initialize to empty
        CopyStepInfo(pConstructionItem)
    End Sub

    <LocalizedDisplayName("ConstructionToolName")> _
    <Browsable(True)> _
    <LocalizedDescriptionAttribute("DescAttConstructionToolName")> _
    Public ReadOnly Property ToolName() As String
        Get
            Return msConstructionToolName
        End Get
    End Property

    <Browsable(True)> _
    <LocalizedDisplayName("ConstructionToolCategory")> _
    <LocalizedDescriptionAttribute("DescAttConstructionToolCategory")> _
    Public ReadOnly Property ToolCategory() As String
        Get
            Return msCategory
        End Get
    End Property

    ''' <summary>
    ''' Each assignment re-derives ToolName through the configuration lookup.
    ''' </summary>
    <Browsable(False)> _
    <Description("DescAttSelectConstructionTool")> _
    Public Property Tool() As String
        Get
            Return msConstructionTool
        End Get
        Set(ByVal Value As String)
            SetConstructionTool(Value)
        End Set
    End Property

    ''' <summary>
    ''' Plain storage; unlike Tool, setting it triggers no lookup.
    ''' </summary>
    <Browsable(False)> _
    <LocalizedDescriptionAttribute("DescAttSelectConstructionToolCategory")> _
    Public Property Category() As String
        Get
            Return msCategory
        End Get
        Set(ByVal Value As String)
            msCategory = Value
        End Set
    End Property

#Region " IStepInfoComponent Implementation "
    ''' <summary>
    ''' The parameter is converted implicitly to ConstructionToolItem, so a source of another
    ''' component type raises an invalid cast; a Nothing source clears all three fields.
    ''' </summary>
    Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
        Dim pConstructionToolSource As ConstructionToolItem = pStepInfoSource

        If Not pConstructionToolSource Is Nothing Then
            SetConstructionTool(pConstructionToolSource.Tool)
            msCategory = pConstructionToolSource.Category
        Else
            msConstructionTool = ""
            msConstructionToolName = ""
            msCategory = ""
        End If
    End Sub


    ''' <summary>
    ''' Reads the text that WriteToWorkflowXMLString writes: "G1;Roads" gives tool G1 and category
    ''' Roads, text without a semicolon becomes the whole tool with an empty category, and parts
    ''' after a second semicolon are ignored. pNode must not be Nothing.
    ''' </summary>
    Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode

        Dim sTool As String = pNode.InnerText
        If sTool.Contains(";") Then
            Dim sComponents() As String = sTool.Split(";".ToCharArray)
            SetConstructionTool(sComponents(0))
            msCategory = sComponents(1)
        Else
            SetConstructionTool(sTool)
            msCategory = ""
        End If

    End Sub

    ''' <summary>
    ''' The category is written only alongside a non-empty tool, so an item with an empty tool loses
    ''' its category on the way through. CDATA lets the pair hold characters such as &lt; or &amp;
    ''' without escaping.
    ''' </summary>
    Public Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
        If msConstructionTool.Length > 0 Then
            sBuf.Append(sIndent & "<construction_tool><![CDATA[" & msConstructionTool & ";" & msCategory & "]]></construction_tool>" & vbCrLf)
        Else
            sBuf.Append(sIndent & "<construction_tool/>" & vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' Parses the comma form "tool,category", not the semicolon form used in workflow XML. An empty
    ''' string leaves the item unchanged, and with more than one comma only the first two parts are
    ''' used.
    ''' </summary>
    Protected Friend Overridable Sub ConfigFromString(ByVal sValue As String)
        If sValue.Length > 0 Then
            If InStr(sValue, ",") > 0 Then
                Dim sAr() As String = Split(sValue, ",")
                SetConstructionTool(sAr(0))
                msCategory = sAr(1)
            Else
                SetConstructionTool(sValue)
                msCategory = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the looked-up display name, not the "tool;category" pair that ToString gives.
    ''' </summary>
    Protected Friend Overridable Function ConvertToString() As String
        Return ToStringInternal()
    End Function

#End Region

#Region " Comparable and Cloneable Implementation "
    ''' <summary>
    ''' The copy is built with CopyStepInfo, so its name is looked up again from configuration.
    ''' </summary>
    Private Function CloneMe() As Object Implements ICloneable.Clone
        Dim pItemCopy As ConstructionToolItem = New ConstructionToolItem
        pItemCopy.CopyStepInfo(Me)
        Return pItemCopy
    End Function

    ''' <summary>
    ''' Typed wrapper, so callers get a ConstructionToolItem without casting.
    ''' </summary>
    Public Shadows Function Clone() As ConstructionToolItem
        Return Me.CloneMe()
    End Function

    ''' <summary>
    ''' Orders by the lower-cased ToString text "tool;category", so for example "b;x" sorts after
    ''' "A;z". obj must be a ConstructionToolItem, or the cast throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements _
        IComparable.CompareTo

        Return Me.ToString.ToLower.CompareTo(CType(obj, ConstructionToolItem).ToString.ToLower)

    End Function

    Protected Friend Function ToStringInternal() As String
        Return msConstructionToolName
    End Function

    ''' <summary>
    ''' The serialised identity used by CompareTo; with both fields empty it yields just ";".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return msConstructionTool & ";" & msCategory
    End Function

    Private Sub SetConstructionTool(ByVal sToolGuid As String)
        msConstructionTool = sToolGuid
        Try

            Dim sToolName As String = ""
            Dim bGuidFound As Boolean
            Dim pCategoryConfig As Esri.Apf.Apps.TaskAssistantSDK.ConstructionToolCategoryConfig
            Dim pAllCategories As System.Collections.IList
            ' Scans every configured category and tool in order. The first tool whose msGuid
            ' equals sToolGuid ignoring case supplies its caption, and both loops stop there; for
            ' example "g1" matches a configured "G1".
            pAllCategories = StepConfiguration.Instance.GetAllConstructionToolCategories
            For Each pCategoryConfig In pAllCategories
                bGuidFound = False
                Dim pCommands As System.Collections.IList
                pCommands = pCategoryConfig.ConstructionTools
                Dim pCmdConfig As Esri.Apf.Apps.TaskAssistantSDK.ConstructionToolItemConfig
                For Each pCmdConfig In pCommands
                    If pCmdConfig.msGuid.ToLower.CompareTo(sToolGuid.ToLower) = 0 Then
                        sToolName = pCmdConfig.msCaption
                        bGuidFound = True
                        Exit For
                    End If
                Next
                ' Leaves the outer loop as soon as the inner one found a match, so the same GUID
                ' in a later category is never consulted.
                If bGuidFound = True Then Exit For
            Next
            pCategoryConfig = Nothing
            If bGuidFound = False Then
                sToolName = sToolGuid
            End If
            msConstructionToolName = sToolName
        Catch ex As Exception
            ' generally we expect that the configuration file was found and that the 
            ' tool names configuration XML can be loaded. If the tool GUID isn't found
            ' inside the configuration file, we just display the GUID; if loading fails,
            ' the tool name stays empty.
            msConstructionToolName = ""
        End Try

    End Sub
#End Region

End Class

#End Region

''' <summary>
''' Named group of ConstructionToolItemConfig records; the inherited list keeps every added tool in
''' order, while mdictGuids indexes them by GUID.
''' </summary>
Public Class ConstructionToolCategoryConfig
    Inherits CollectionBase

    Private msName As String
    ''' <summary>
    ''' Created case-insensitive, so GUIDs differing only in letter case share one key.
    ''' </summary>
    Private mdictGuids As System.Collections.Specialized.HybridDictionary

    Public Sub New(ByVal sCategoryName As String)
        msName = sCategoryName
        mdictGuids = New System.Collections.Specialized.HybridDictionary(True)
    End Sub

    Public ReadOnly Property Category() As String
        Get
            Return Me.msName
        End Get
    End Property

    ''' <summary>
    ''' The list receives every item, duplicates included, whereas the dictionary keeps only the
    ''' first item per GUID, so their counts can differ.
    ''' </summary>
    Public Sub Add(ByVal cmdTool As ConstructionToolItemConfig)
        List.Add(cmdTool)
        If mdictGuids.Contains(cmdTool.msGuid) = False Then
            mdictGuids.Add(cmdTool.msGuid, cmdTool)
        End If
    End Sub

    ''' <summary>
    ''' Returns the collection's own inner list, not a copy; SetConstructionTool walks it in
    ''' insertion order.
    ''' </summary>
    Public Function ConstructionTools() As System.Collections.IList
        Return List
    End Function

    Private Function ContainsGuid(ByVal sGuid As String) As Boolean
        Return mdictGuids.Contains(sGuid)
    End Function

    Public Overrides Function ToString() As String
        Return msName
    End Function
End Class

#Region "ConstructionToolCategory"
<System.SerializableAttribute()> _
Public Class ConstructionToolItemConfig
    Inherits ArcCommandItemConfig

    ''' <summary>
    ''' Starts as the not-available resource text, but the Init call in PopulateFromXmlNode resets
    ''' it to empty, so an XML element without &lt;constructioncategory&gt; leaves it empty.
    ''' </summary>
    Public msConstructionCategory As String = My.Resources.sNotAvailable

    Public Sub New(ByVal sProgid As String, ByVal sCategory As String, ByVal sConstructionCategory As String, ByVal sCaption As String, ByVal sGuid As String, ByVal sName As String, ByVal sMessage As String, ByVal bmpImage As Bitmap)
        MyBase.New(sProgid, sCategory, sCaption, sGuid, sName, sMessage, "", bmpImage)
        Me.msConstructionCategory = sConstructionCategory
    End Sub

    ''' <summary>
    ''' The base copy constructor runs first, then CopyConfigInfo copies the base data again plus
    ''' the construction category.
    ''' </summary>
    Public Sub New(ByVal cmdItem As ConstructionToolItemConfig)
        MyBase.New(cmdItem)
        Me.CopyConfigInfo(cmdItem)
    End Sub

    ''' <summary>
    ''' Starts from a base built with an empty argument and fills every value from the element.
    ''' </summary>
    Public Sub New(ByVal xmlCmdConfig As System.Xml.XmlNode)
        MyBase.New("")
        Me.PopulateFromXmlNode(xmlCmdConfig)
    End Sub

    ''' <summary>
    ''' The caption wins only when it is non-empty and not equal, ignoring case, to the
    ''' not-available resource text; otherwise the progid is shown.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sString As String = ""
        If msCaption.Length > 0 And msCaption.ToLower.CompareTo(My.Resources.sNotAvailable.ToLower) <> 0 Then
            ' Prefer the caption if it isn't empty, because that's what the user
            ' sees on the screen.
            sString = msCaption
        Else
            ' As a visual identifier, progid is more useful than the non-existing name.
            sString = Me.msProgId
        End If
        Return sString
    End Function

    Public Sub PopulateFromXmlNode(ByVal pNode As System.Xml.XmlNode)
        ' Resets earlier values first, so an element missing from pNode does not keep data from a
        ' previous population.
        Me.Init()
        Dim xmlElemNodes As System.Xml.XmlNodeList = pNode.SelectNodes("*[text()!='']")  'Getting all elements with non-empty values.
        ' This loop examines each child node (with text) in order to assign the appropriate
        ' data member its value.
        For Each xmlElem As System.Xml.XmlNode In xmlElemNodes
            ' Names match case-sensitively; unknown elements fall through the Select untouched,
            ' and bitmap is read but deliberately stored nowhere.
            Dim xmlElemName As String = xmlElem.Name
            Select Case xmlElemName
                Case "guid"
                    Me.msGuid = xmlElem.InnerText.Trim
                Case "progid"
                    Me.msProgId = xmlElem.InnerText.Trim
                Case "category"
                    Me.msCategory = xmlElem.InnerText.Trim
                Case "name"
                    Me.msName = xmlElem.InnerText.Trim
                Case "bitmap"
                Case "message"
                    Me.msMessage = xmlElem.InnerText.Trim
                Case "caption"
                    Me.msCaption = xmlElem.InnerText.Trim
                Case "paramDlgStyle"
                    ' The text must parse as an integer; non-numeric text makes CInt throw, which
                    ' stops population of any later elements.
                    Me.mParamDlgStyle = CType(CInt(xmlElem.InnerText.Trim), enumParameterDialogEditStyle)
                Case "paramDlgValues"
                    Me.msParamDlgValues = xmlElem.InnerText.Trim
                Case "constructioncategory"
                    msConstructionCategory = xmlElem.InnerText.Trim
            End Select
        Next

    End Sub


    ''' <summary>
    ''' Writes nothing when bForWorkflow is True. Otherwise the element is assembled separately and
    ''' parsed with LoadXml before it is appended, so sBuf gets either the whole well-formed element
    ''' or nothing. The written set omits paramDlgStyle and paramDlgValues, which
    ''' PopulateFromXmlNode reads.
    ''' </summary>
    Public Shadows Sub WriteToXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String, ByVal bForWorkflow As Boolean)
        If Me.msParams Is Nothing Then Me.msParams = String.Empty
        If bForWorkflow = True Then
            Return
        End If
        Dim sCommandItem As New System.Text.StringBuilder
        Dim xdoc As New XmlDocument
        Try
            sCommandItem.Append(sIndent & "<constructiontask>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<guid><![CDATA[" & Me.msGuid & "]]></guid>" & vbCrLf)
            ' The progid goes in unescaped and outside CDATA, so a < or & in it makes LoadXml fail
            ' and the whole element is skipped.
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<progid>" & Me.msProgId & "</progid>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<category>" & StripBrackets(Me.msCategory) & "</category>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<constructioncategory>" & StripBrackets(Me.msConstructionCategory) & "</constructioncategory>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<name>" & StripBrackets(Me.msName) & "</name>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<bitmap/>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<message>" & StripBrackets(Me.msMessage) & "</message>" & vbCrLf)
            sCommandItem.Append(sIndent & StepInfoGlobal.sTab & "<caption>" & StripBrackets(Me.msCaption) & "</caption>" & vbCrLf)
            sCommandItem.Append(sIndent & "</constructiontask>" & vbCrLf)
            xdoc.LoadXml(sCommandItem.ToString)
            sBuf.Append(sCommandItem.ToString)
        Catch ex As System.Exception
            ' This may be a case of an invalid XML string. We don't append it to the buffer because
            ' it would make the generated xml invalid.
        Finally
            xdoc = Nothing
            sCommandItem = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Shadows rather than overrides: a call made through an ArcCommandItemConfig reference reaches
    ''' only the base copy and skips the construction category.
    ''' </summary>
    Public Shadows Sub CopyConfigInfo(ByVal constructionTool As Esri.Apf.Apps.TaskAssistantSDK.ConstructionToolItemConfig)
        MyBase.CopyConfigInfo(constructionTool)
        msConstructionCategory = constructionTool.msConstructionCategory
    End Sub

    Private Sub Init()
        MyBase.Init()
        msConstructionCategory = ""
    End Sub

    ''' <summary>
    ''' Builds an independent item through the copy constructor; as a Shadows member it applies only
    ''' when called through this type.
    ''' </summary>
    Public Shadows Function Clone() As ConstructionToolItemConfig
        Return New ConstructionToolItemConfig(Me)
    End Function

End Class
#End Region
