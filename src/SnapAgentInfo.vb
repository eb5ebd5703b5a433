' Stores one snap agent's name, category and three-state snap setting for a workflow step, and
' reads and writes that setting as workflow XML. Instances are duplicated through the copy
' constructor, which routes through CopyStepInfo, and sorted by a case-insensitive comparison on
' the agent name. SnapAgentChangeStateItemConverter is attached as the type converter, so a
' property grid shows an entry as its converted snap-state text. It picks the value from a fixed
' dropdown of the Off, On and Unchanged texts.
Option Explicit On
Option Strict On

Imports System.Text
Imports System.ComponentModel
Imports Esri.Apf.Common.CommonTypes


''' <summary>
''' This class stores the step's snap agent setting.  It only supports storing names and a category.
''' </summary>
''' <remarks></remarks>
<Serializable(), TypeConverter(GetType(SnapAgentChangeStateItemConverter))> _
Public Class SnapAgentInfo
    Implements IStepInfoComponentWorkflow, ICloneable, IComparable

#Region "Class Members"
    Private msCategory As String
    Protected msSnapAgent As String
    Protected mSnap As StepInfo.enumChangeState
#End Region

#Region "Class Constructors"
    Public Sub New(ByVal sSnapAgent As String)
        MyBase.new()
        ' Without an explicit category the entry falls into "Misc", and the name-plus-state
        ' overload below inherits this default by chaining here.
        msCategory = "Misc"
        msSnapAgent = sSnapAgent
        mSnap = StepInfo.enumChangeState.Unchanged
    End Sub

    Public Sub New(ByVal sSnapAgent As String, ByVal sCategory As String)
        MyBase.new()
        msCategory = sCategory
        msSnapAgent = sSnapAgent
        mSnap = StepInfo.enumChangeState.Unchanged
    End Sub

    Public Sub New(ByVal sSnapAgent As String, ByVal enumSnapVal As StepInfo.enumChangeState)
        ' Chains to the name-only constructor for the defaults, then replaces the Unchanged state
        ' with the given one.
        Me.new(sSnapAgent)
        mSnap = enumSnapVal
    End Sub

    Public Sub New(ByVal pSnapAgentInfo As SnapAgentInfo)
        MyBase.new()
        ' This is the path CloneMe uses, so a clone starts with the same category, name and snap
        ' state as the source.
        CopyStepInfo(pSnapAgentInfo)
    End Sub
#End Region

#Region "Class Properties"
    <Browsable(False)> _
    Public Property Category() As String
        Get
            Return msCategory
        End Get
        Set(ByVal sCategory As String)
            msCategory = sCategory
        End Set
    End Property

    <Browsable(False)> _
    Public Property SnapAgent() As String
        Get
            Return msSnapAgent
        End Get
        Set(ByVal sSnapAgent As String)
            msSnapAgent = sSnapAgent
        End Set
    End Property

    <Browsable(False)> _
    Public Property Snap() As StepInfo.enumChangeState
        Get
            Return mSnap
        End Get
        Set(ByVal Value As StepInfo.enumChangeState)
            mSnap = Value
        End Set
    End Property

#End Region

#Region "CopyStepInfo implementation"
    ''' <summary>
    ''' Transfers the information from one object to another.  The copied item is the same as the source item.
    ''' </summary>
    ''' <param name="pStepInfoSource">Object to be copied.</param>
    ''' <remarks></remarks>
    Public Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow) Implements IStepInfoComponentWorkflow.CopyStepInfo
        Dim pSource As SnapAgentInfo

        ' The cast throws if the source is not a SnapAgentInfo or a subclass, so only like objects
        ' can be copied.
        pSource = CType(pStepInfoSource, SnapAgentInfo)
        Category = pSource.Category
        SnapAgent = pSource.SnapAgent
        Snap = pSource.Snap
    End Sub

#End Region

#Region "Implementation of IStepInfo"
    Public Sub PopulateFromWorkflowXmlNode(ByVal pNode As System.Xml.XmlNode) Implements IStepInfoComponentWorkflow.PopulateFromWorkflowXmlNode
        Dim snNode As System.Xml.XmlNode

        ' Requires "snapagent" and "snap" children; Category is not read here and keeps whatever
        ' value the object already had.
        snNode = pNode.SelectSingleNode("snapagent")
        msSnapAgent = snNode.InnerText.Trim
        snNode = pNode.SelectSingleNode("snap")
        ' The snap text must be an integer such as "1", which CInt turns into the matching
        ' enumChangeState value; non-numeric text throws.
        mSnap = CType(CInt(snNode.InnerText.Trim), StepInfo.enumChangeState)
    End Sub

    Public Sub WriteToWorkflowXMLString(ByVal sBuf As StringBuilder, ByVal sIndent As String) Implements IStepInfoComponentWorkflow.WriteToWorkflowXMLString
        ' Unchanged entries write nothing, so a workflow reloaded from this XML only contains
        ' agents with an explicit On or Off setting.
        If Me.mSnap <> StepInfo.enumChangeState.Unchanged Then
            sBuf.Append(sIndent & "<snapping>" & vbCrLf)
            sBuf.Append(sIndent & sTab & "<snapagent><![CDATA[" & Me.msSnapAgent & "]]></snapagent>" & vbCrLf)
            ' Converting the enum to String yields its numeric value, the same form
            ' PopulateFromWorkflowXmlNode parses back with CInt.
            sBuf.Append(sIndent & sTab & "<snap>" & CType(Me.mSnap, String) & "</snap>" & vbCrLf)
            sBuf.Append(sIndent & "</snapping>" & vbCrLf)
        End If
    End Sub
#End Region

    Public Overrides Function ToString() As String
        ' Returns only the converted snap state, not the agent name, because this is the text the
        ' property grid shows beside each entry.
        Dim snapConverter As LocalizedEnumConverter = New LocalizedEnumConverter(GetType(StepInfo.enumChangeState))
        Return CStr(snapConverter.ConvertTo(mSnap, GetType(String)))

    End Function
    ''' <summary>
    ''' Returns the snap agent and its snap status.
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>Previous name was UIName.</remarks>
    Protected Friend Function ToStringInternal() As String
        ' Uses the plain EnumConverter, so the state appears as its member name; the leading line
        ' break and indent let repeated results be appended into a list.
        Dim snapConverter As EnumConverter = New EnumConverter(GetType(StepInfo.enumChangeState))
        Return vbCrLf & "  " & msSnapAgent & ": " & _
                CStr(snapConverter.ConvertTo(mSnap, GetType(String)))
    End Function
#Region "Implementation of IStepInfoConfig"

    Protected Friend Overridable Sub ConfigFromString(ByVal sValue As String)
        ' Takes the integer form produced by ConvertToString, so the two round-trip a state
        ' between entries.
        mSnap = CType(CInt(sValue), StepInfo.enumChangeState)
    End Sub

    'Returns a string that can be used to populate another snap agent info
    Protected Friend Overridable Function ConvertToString() As String
        Return CType(mSnap, String)
    End Function

#End Region

#Region "Implementation of ICloneable and IComparable"
    ''' <summary>
    ''' Overridable so a subclass can return its own type; both Clone and ICloneable.Clone go
    ''' through here.
    ''' </summary>
    Protected Overridable Function CloneMe() As Object
        Return New SnapAgentInfo(Me)
    End Function

    Private Function MyClone() As Object Implements ICloneable.Clone
        Return CloneMe()
    End Function

    Public Overridable Function Clone() As SnapAgentInfo
        Return CType(CloneMe(), SnapAgentInfo)
    End Function


    Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is SnapAgentInfo Then
            ' Ordering depends only on the lowercased agent name, so "Edge" and "edge" compare
            ' equal whatever their category or state.
            Return Me.SnapAgent.ToLower.CompareTo(CType(obj, SnapAgentInfo).SnapAgent.ToLower)
        ElseIf TypeOf obj Is String Then
            ' A bare string is also accepted, which lets a collection search by name; any other
            ' type throws.
            Return Me.SnapAgent.ToLower.CompareTo(CType(obj, String).ToLower)
        Else
            Throw New ArgumentException("The parameter must be a String or a SnapAgentInfo")
        End If
    End Function

#End Region

End Class

''' <summary>
''' This class is a wrapper class that allows localization of the enum.  Converts the
''' enum values into their localizable string counterparts.  The enum values are
''' localized in the .RC file.
''' </summary>
''' <remarks></remarks>
Public Class SnapAgentChangeStateItemConverter
    Inherits StringConverter


    Private arrValues As ArrayList

    Private Sub GetList()
        ' The list is rebuilt on every call rather than kept from construction.
        arrValues = Nothing


        'Create an enumconverter objects that will convert enums to user,
        'localized strings, and vice-versa.
        Dim changestateConverter As LocalizedEnumConverter = New LocalizedEnumConverter(GetType(StepInfo.enumChangeState))

        arrValues = New ArrayList()

        ' Dropdown order is Off, On, Unchanged.
        arrValues.Add(CType(changestateConverter.ConvertTo(StepInfo.enumChangeState.Off, GetType(String)), String))
        arrValues.Add(CType(changestateConverter.ConvertTo(StepInfo.enumChangeState.On, GetType(String)), String))
        arrValues.Add(CType(changestateConverter.ConvertTo(StepInfo.enumChangeState.Unchanged, GetType(String)), String))


    End Sub

    Public Sub New()
        GetList()
    End Sub

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        GetList()
        Return New TypeConverter.StandardValuesCollection(arrValues)
    End Function


    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Returning True for exclusive limits the grid to these three values instead of free text.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        ' Passes straight to StringConverter, so the chosen text is returned as a string without
        ' mapping it back to the enum.
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

End Class
