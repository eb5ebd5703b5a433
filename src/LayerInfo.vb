' Holds one layer's settings for a workflow step: a name, a subtype, three snapping states and
' three table-of-contents states, each an enumChangeState. An instance is built from constructor
' arguments, copied from another LayerInfo, or read from a workflow XML node. Copying and XML
' loading both call Init first, so any setting the source lacks stays Unchanged.
' WriteToWorkflowXMLString writes only the states that are not Unchanged, and ToStringInternal
' builds a localized text summary from the same rule. The AllSnapping and AllTOC setters push one
' value onto their three individual fields, and CompareTo orders layers by name without regard to
' case.
Imports System.ComponentModel

''' <summary>
''' Contains the step config. for Arcmap FeatureLayer settings
''' </summary>
<Serializable(), Description("Contains the step config. for Arcmap FeatureLayer settings"), _
DefaultProperty("Name")> _
Partial Public Class LayerInfo
    Implements IStepInfoComponentWorkflow, ICloneable, IComparable


#Region "Class Members"

    ''' <summary>
    ''' Set to "" by Init. Made non-empty only by the name-taking constructors; XML loading or
    ''' copying can leave it empty.
    ''' </summary>
    Private msName As String
    Private msSubtype As String

    ''' <summary>
    ''' Holds only the last value set through AllSnapping. It is never derived from the three
    ''' snapping fields, and it is neither copied nor written to XML.
    ''' </summary>
    Private mAllSnapping As StepInfo.enumChangeState
    ''' <summary>
    ''' Same as mAllSnapping, but for the three TOC fields set by AllTOC.
    ''' </summary>
    Private mAllTOC As StepInfo.enumChangeState

    Private mVertex As StepInfo.enumChangeState
    Private mEdge As StepInfo.enumChangeState
    Private mEnd As StepInfo.enumChangeState


    Private mVisible As StepInfo.enumChangeState
    Private mSelectable As StepInfo.enumChangeState
    Private mTOCHighlight As StepInfo.enumChangeState


#End Region

#Region "Constructors"

    Public Sub New()
        Call Init()
    End Sub

    ''' <summary>
    ''' Init runs first through New(), so every state starts at Unchanged. A Nothing or empty name
    ''' throws a localized ArgumentException before any other field is set.
    ''' </summary>
    Public Sub New(ByVal sName As String)
        MyClass.New()
        If Not sName Is Nothing AndAlso sName.Length > 0 Then
            msName = sName
        Else
            Throw New ArgumentException(My.Resources.sLayerNameNotNull)
        End If
        msSubtype = ""
    End Sub

    Public Sub New(ByVal sName As String, ByVal sSubType As String)
        MyClass.New(sName)
        msSubtype = sSubType
    End Sub

    Public Sub New(ByVal sName As String, ByVal sSubType As String, _
                   ByVal vertex As StepInfo.enumChangeState, ByVal edge As StepInfo.enumChangeState, _
                   ByVal [end] As StepInfo.enumChangeState, _
                   ByVal visible As StepInfo.enumChangeState, ByVal selectable As StepInfo.enumChangeState, _
                   ByVal tocHighlight As StepInfo.enumChangeState)

        ' Chains through the name check, so an empty name throws before any state is stored.
        ' AllSnapping and AllTOC stay Unchanged even when all three values of a group match.
        MyClass.New(sName, sSubType)
        mVertex = vertex
        mEdge = edge
        mEnd = [end]

        mVisible = visible
        mSelectable = selectable
        mTOCHighlight = tocHighlight
    End Sub

    Public Sub New(ByVal xmlWorkflowLayerInfo As Xml.XmlNode)
        ' This constructor does not chain to New(). It depends on PopulateFromWorkflowXmlNode
        ' calling Init to reset the fields.
        MyClass.PopulateFromWorkflowXmlNode(xmlWorkflowLayerInfo)
    End Sub

    Public Sub New(ByVal infoLyr As LayerInfo)
        ' This also skips New() and depends on CopyStepInfo calling Init. Because the aggregate
        ' fields are not copied, they read Unchanged on the copy.
        MyClass.CopyStepInfo(infoLyr)
    End Sub

#End Region

#Region "Properties"

    <LocalizedCategoryAttribute("Appearance"), _
            LocalizedDisplayNameAttribute("LayerInfoName"), _
            LocalizedDescriptionAttribute("DescAttLayerInfoName"), _
            AlwaysVisible(), _
            [ReadOnly](True), _
            ClassicSnapping()> _
    Public ReadOnly Property Name() As String
        Get
            ' Read-only for the property grid and for callers. Only the constructors, CopyStepInfo
            ' and PopulateFromWorkflowXmlNode assign it.
            Return msName
        End Get
    End Property

    <LocalizedCategoryAttribute("Appearance"), _
            LocalizedDisplayNameAttribute("LayerInfoSubtype"), _
            LocalizedDescriptionAttribute("DescAttLayerInfoSubtype"), _
            DefaultValue(""), _
            Browsable(False)> _
    Public Property Subtype() As String
        Get
            Return msSubtype
        End Get
        Set(ByVal value As String)
            msSubtype = value
        End Set
    End Property

    <LocalizedCategoryAttribute("Snapping"), _
           LocalizedDescriptionAttribute("DescAttLayerInfoAllSnapping"), _
           LocalizedDisplayNameAttribute("LayerInfoAllSnapping"), _
           DefaultValue(StepInfo.enumChangeState.Unchanged), _
           [ReadOnly](False), _
           RefreshProperties(System.ComponentModel.RefreshProperties.All), _
           ClassicSnapping()> _
    Public Property AllSnapping() As StepInfo.enumChangeState
        Get
            Return mAllSnapping
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            ' The setter overwrites Vertex, Edge and End, and RefreshProperties.All makes the grid
            ' re-read them. The getter still returns this stored value after an individual field
            ' changes. For example, after setting AllSnapping to X and then Vertex to Y,
            ' AllSnapping still reads X while Edge and End read X.
            mAllSnapping = Value

            mVertex = mAllSnapping
            mEdge = mAllSnapping
            mEnd = mAllSnapping
        End Set
    End Property

    <LocalizedCategoryAttribute("Snapping"), _
             LocalizedDescriptionAttribute("DescAttLayerInfoVertex"), _
            LocalizedDisplayNameAttribute("LayerInfoVertex"), _
            DefaultValue(StepInfo.enumChangeState.Unchanged), _
            [ReadOnly](False), _
            ClassicSnapping()> _
    Public Property Vertex() As StepInfo.enumChangeState
        Get
            Return mVertex
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mVertex = Value
        End Set
    End Property

    <LocalizedCategoryAttribute("Snapping"), _
            LocalizedDescriptionAttribute("DescAttLayerInfoEdge"), _
            LocalizedDisplayNameAttribute("LayerInfoEdge"), _
            DefaultValue(StepInfo.enumChangeState.Unchanged), _
            [ReadOnly](False), _
            ClassicSnapping()> _
    Public Property Edge() As StepInfo.enumChangeState
        Get
            Return mEdge
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mEdge = Value
        End Set
    End Property

    <LocalizedCategoryAttribute("Snapping"), _
                LocalizedDescriptionAttribute("DescAttLayerInfoEnd"), _
            LocalizedDisplayNameAttribute("LayerInfoEnd"), _
            DefaultValue(StepInfo.enumChangeState.Unchanged), _
            [ReadOnly](False), _
            ClassicSnapping()> _
    Public Property [End]() As StepInfo.enumChangeState
        Get
            Return mEnd
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mEnd = Value
        End Set
    End Property


    <LocalizedCategoryAttribute("TOC"), _
            LocalizedDisplayNameAttribute("LayerInfoAllTOC"), _
            LocalizedDescriptionAttribute("DescAttLayerInfoAllTOC"), _
            DefaultValue(StepInfo.enumChangeState.Unchanged), _
            [ReadOnly](False), _
            AlwaysVisible(), _
            ClassicSnapping(), _
            RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property AllTOC() As StepInfo.enumChangeState
        Get
            Return mAllTOC
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            ' Works the same way as AllSnapping, but for Visibility, Selectable and TOCHighlight.
            mAllTOC = Value

            mVisible = mAllTOC
            mSelectable = mAllTOC
            mTOCHighlight = mAllTOC
        End Set
    End Property


    <LocalizedCategoryAttribute("TOC"), _
               LocalizedDisplayNameAttribute("LayerInfoVisibility"), _
               LocalizedDescriptionAttribute("DescAttLayerInfoVisible"), _
               DefaultValue(StepInfo.enumChangeState.Unchanged), _
               [ReadOnly](False), _
               AlwaysVisible(), _
               ClassicSnapping()> _
    Public Property Visibility() As StepInfo.enumChangeState
        Get
            Return mVisible
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mVisible = Value
        End Set
    End Property

    <LocalizedCategoryAttribute("TOC"), _
                LocalizedDisplayNameAttribute("LayerInfoSelectable"), _
                LocalizedDescriptionAttribute("DescAttLayerInfoSelectable"), _
                DefaultValue(StepInfo.enumChangeState.Unchanged), _
                [ReadOnly](False), _
                AlwaysVisible(), _
                ClassicSnapping()> _
    Public Property Selectable() As StepInfo.enumChangeState
        Get
            Return mSelectable
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mSelectable = Value
        End Set
    End Property

    <LocalizedCategoryAttribute("TOC"), _
             LocalizedDisplayNameAttribute("LayerInfoTOCHighlight"), _
             LocalizedDescriptionAttribute("DescAttLayerInfoHighlight"), _
             DefaultValue(StepInfo.enumChangeState.Unchanged), _
             [ReadOnly](False), _
             AlwaysVisible(), _
             ClassicSnapping()> _
    Public Property TOCHighlight() As StepInfo.enumChangeState
        Get
            Return mTOCHighlight
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mTOCHighlight = Value
        End Set
    End Property


#End Region

#Region "IStepInfoComponentWorkflow Members"

    Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
        Dim sinfoSource As LayerInfo

        ' Resetting first clears the aggregate fields, which this method does not copy.
        Call Init()

        ' A source that is not a LayerInfo throws InvalidCastException here. A Nothing source
        ' passes the cast but fails when Name is read on the next line.
        sinfoSource = DirectCast(pStepInfoSource, LayerInfo)

        msName = sinfoSource.Name
        msSubtype = sinfoSource.Subtype

        mVertex = sinfoSource.Vertex
        mEdge = sinfoSource.Edge
        mEnd = sinfoSource.End
        mVisible = sinfoSource.Visibility
        mSelectable = sinfoSource.Selectable
        mTOCHighlight = sinfoSource.TOCHighlight

    End Sub

    Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode
        ' Reset first so that elements missing from the node, or elements with empty text, leave
        ' their settings Unchanged.
        Call Init()

        Dim xmlNode As Xml.XmlNode
        ' The XPath selects only child elements that have a non-empty text node, so empty elements
        ' are skipped.
        Dim xmlNodes As Xml.XmlNodeList = pNode.SelectNodes("*[text()!='']")

        For Each xmlNode In xmlNodes
            ' Element names are compared case-sensitively, and unknown elements are ignored. If an
            ' element repeats, the last occurrence wins.
            If xmlNode.Name.CompareTo("name") = 0 Then
                msName = xmlNode.InnerText.Trim

            ElseIf xmlNode.Name.CompareTo("visible") = 0 Then
                ' Visual Basic converts a String to an enum through its numeric value. For
                ' example, "2" gives the member whose value is 2, while non-numeric text throws
                ' InvalidCastException. This matches the CInt values that WriteToWorkflowXMLString
                ' writes.
                mVisible = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)
            ElseIf xmlNode.Name.CompareTo("selectable") = 0 Then
                mSelectable = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)
            ElseIf xmlNode.Name.CompareTo("TOCHighlight") = 0 Then
                mTOCHighlight = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)

            ElseIf xmlNode.Name.CompareTo("snap_vertex") = 0 Then
                mVertex = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)
            ElseIf xmlNode.Name.CompareTo("snap_edge") = 0 Then
                mEdge = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)
            ElseIf xmlNode.Name.CompareTo("snap_end") = 0 Then
                mEnd = CType(xmlNode.InnerText.Trim, StepInfo.enumChangeState)

            End If

        Next


    End Sub

    Public Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, _
                                        ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString

        'Make sure that something was configured for the layer info otherwise do not write to the string buffer
        If mVisible = StepInfo.enumChangeState.Unchanged And _
            mSelectable = StepInfo.enumChangeState.Unchanged And _
            mTOCHighlight = StepInfo.enumChangeState.Unchanged And _
            mVertex = StepInfo.enumChangeState.Unchanged And _
            mEdge = StepInfo.enumChangeState.Unchanged And _
            mEnd = StepInfo.enumChangeState.Unchanged Then

            ' A layer with no changed state is left out of the workflow XML entirely. On reload it
            ' would read as all Unchanged anyway.
            Return
        End If

        sBuf.Append(sIndent & "<layer>" & vbCrLf)
        ' The name is wrapped in CDATA so that characters such as & or < need no escaping. Subtype
        ' and the aggregate fields are not written; the individual fields already carry the
        ' aggregates' effect.
        sBuf.Append(sIndent + StepInfoGlobal.sTab + "<name><![CDATA[" & msName & "]]></name>" & vbCrLf)

        If mVisible <> StepInfo.enumChangeState.Unchanged Then
            ' States are written as their integer value, which is the form the reader's CType
            ' conversion accepts.
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<visible>" & CInt(mVisible) & "</visible>" & vbCrLf)
        End If
        If mSelectable <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<selectable>" & CInt(mSelectable) & "</selectable>" & vbCrLf)
        End If
        If mTOCHighlight <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<TOCHighlight>" & CInt(mTOCHighlight) & "</TOCHighlight>" & vbCrLf)
        End If

        If mVertex <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<snap_vertex>" & CInt(mVertex) & "</snap_vertex>" & vbCrLf)
        End If
        If mEdge <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<snap_edge>" & CInt(mEdge) & "</snap_edge>" & vbCrLf)
        End If
        If mEnd <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<snap_end>" & CInt(mEnd) & "</snap_end>" & vbCrLf)
        End If

        sBuf.Append(sIndent & "</layer>" & vbCrLf)

    End Sub

#End Region

    'Exposed in the laye info editor for the textbox in the Action window tooltip 
    Protected Friend Function ToStringInternal(ByVal bClassicSnapping As Boolean) As String

        ' Returns "" when all six states are Unchanged. Otherwise it returns a name line, then one
        ' indented line per changed TOC state. Snapping lines are added only when bClassicSnapping
        ' is True. For example, a layer "Roads" with only Visibility and Vertex set gives two
        ' lines when bClassicSnapping is False, and three when it is True.
        Dim sBuf As System.Text.StringBuilder
        Dim stateConverter As EnumConverter

        'Make sure that something was configured for the layer info otherwise do not write to the string buffer
        If mVisible = StepInfo.enumChangeState.Unchanged And _
            mSelectable = StepInfo.enumChangeState.Unchanged And _
            mTOCHighlight = StepInfo.enumChangeState.Unchanged And _
            mVertex = StepInfo.enumChangeState.Unchanged And _
            mEdge = StepInfo.enumChangeState.Unchanged And _
            mEnd = StepInfo.enumChangeState.Unchanged Then

            Return ""
        End If

        sBuf = New System.Text.StringBuilder(256)
        ' The EnumConverter turns each state into its enum member text rather than its number.
        stateConverter = New EnumConverter(GetType(StepInfo.enumChangeState))

        sBuf.Append("  " & My.Resources.sStepInfoLayerName & " " & msName)

        If mVisible <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerVisible & " " & _
                                                        CStr(stateConverter.ConvertTo(mVisible, GetType(String))))
        End If
        If mSelectable <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerSelectable & " " & _
                                                        CStr(stateConverter.ConvertTo(mSelectable, GetType(String))))
        End If
        If mTOCHighlight <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerHighlight & " " & _
                                                        CStr(stateConverter.ConvertTo(mTOCHighlight, GetType(String))))
        End If
        If bClassicSnapping Then
            If mVertex <> StepInfo.enumChangeState.Unchanged Then
                sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerSnapVertex & " " & _
                                                            CStr(stateConverter.ConvertTo(mVertex, GetType(String))))
            End If
            If mEdge <> StepInfo.enumChangeState.Unchanged Then
                sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerSnapEdge & " " & _
                                                             CStr(stateConverter.ConvertTo(mEdge, GetType(String))))
            End If
            If mEnd <> StepInfo.enumChangeState.Unchanged Then
                sBuf.Append(vbCrLf & "    " & My.Resources.sStepInfoLayerSnapEnd & " " & _
                                                            CStr(stateConverter.ConvertTo(mEnd, GetType(String))))
            End If
        End If

        Return sBuf.ToString

    End Function

    Public Overrides Function ToString() As [String]
        ' Always includes the snapping lines.
        Return ToStringInternal(True)
    End Function

    ''' <summary>
    ''' Every constructor path, CopyStepInfo and PopulateFromWorkflowXmlNode call this before
    ''' assigning anything. Fields they leave untouched therefore end up as "" or Unchanged.
    ''' </summary>
    Private Sub Init()
        msName = ""
        msSubtype = ""

        mAllSnapping = StepInfo.enumChangeState.Unchanged
        mAllTOC = StepInfo.enumChangeState.Unchanged

        mVertex = StepInfo.enumChangeState.Unchanged
        mEdge = StepInfo.enumChangeState.Unchanged
        mEnd = StepInfo.enumChangeState.Unchanged

        mVisible = StepInfo.enumChangeState.Unchanged
        mSelectable = StepInfo.enumChangeState.Unchanged
        mTOCHighlight = StepInfo.enumChangeState.Unchanged

    End Sub

#Region "ICloneable Members"

    Private Function CloneMe() As Object Implements System.ICloneable.Clone
        ' Cloning goes through the copy constructor, so it has the same rule that aggregate fields
        ' are not carried over.
        Return New LayerInfo(Me)
    End Function

    Public Function Clone() As LayerInfo
        ' A typed wrapper around the private ICloneable implementation.
        Return DirectCast(Me.CloneMe, LayerInfo)
    End Function

#End Region

#Region "IComparable Members"

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        Dim infoP As LayerInfo
        ' A plain String is accepted so a layer can be compared directly against a name. For
        ' example, "roads" against a layer named "Roads" gives 0, because both sides are
        ' lower-cased.
        If TypeOf obj Is String Then
            Return msName.ToLower.CompareTo(CStr(obj).ToLower)
        Else
            ' Any other type throws InvalidCastException. Nothing passes the cast but then fails
            ' when infoP.Name is read.
            infoP = DirectCast(obj, LayerInfo)
            Return msName.ToLower.CompareTo(infoP.Name.ToLower)
        End If

    End Function

#End Region
End Class
