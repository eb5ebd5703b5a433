Imports System.Text
Imports System.Xml

''' <summary>
''' This object represents a command item for snapping.
''' It is a specialization of snap agent info
''' </summary>
<Serializable()> _
Public Class SnapCommandItem
    Inherits SnapAgentInfo

    Protected msGuid As String

    Public Sub New(ByVal sSnapAgent As String, ByVal sSnapGuid As String, ByVal sSnapCategory As String)
        MyBase.New(sSnapAgent, sSnapCategory)
        msGuid = sSnapGuid
    End Sub

    ''' <summary>
    ''' copy constructor
    ''' </summary>
    ''' <param name="pSnapCmd">snap item to copy</param>
    Public Sub New(ByVal pSnapCmd As SnapCommandItem)
        ' The base copy constructor runs first; CopyStepInfo then repeats the base copy and
        ' adds the guid.
        MyBase.New(pSnapCmd)

        CopyStepInfo(pSnapCmd)
    End Sub


    ''' <summary>
    ''' This is a GUID
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SnapGuid() As String
        Get
            Return msGuid
        End Get
        Set(ByVal Value As String)
            msGuid = Value
        End Set
    End Property


    ''' <summary>
    ''' this method copies the contents of pStepInfoSource to this
    ''' </summary>
    ''' <param name="pStepInfoSource">step info object to copy</param>
    Public Overloads Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow)
        ' The source must be a SnapCommandItem.
        Dim snapCmd As SnapCommandItem = CType(pStepInfoSource, SnapCommandItem)

        ' copy the base class
        MyBase.CopyStepInfo(pStepInfoSource)


        SnapGuid = snapCmd.SnapGuid
    End Sub


    ''' <summary>
    ''' this method populates this object from the XML for workflow
    ''' </summary>
    ''' <param name="pNode">node in doc to populate this object's info from</param>
    Public Overloads Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode)
        Dim pNewNode As XmlNode

        ' get the item called snapagent
        pNewNode = pNode.SelectSingleNode("snapagent")
        ' The snapagent and snap children are both required. The name is overwritten from XML,
        ' so it can differ in case from the one used for lookup.
        msSnapAgent = pNewNode.InnerText.Trim

        pNewNode = pNode.SelectSingleNode("snap")
        ' VB converts the string as a number, so snap must hold the enum's numeric value, as
        ' written below; a member name is not accepted.
        mSnap = CType(pNewNode.InnerText.Trim, StepInfo.EnumChangeState)
    End Sub

    ''' <summary>
    ''' this method writes this object to XML for workflow - this is the same as 
    ''' the workflow representation
    ''' </summary>
    ''' <param name="sBuf">string builder to write</param>
    ''' <param name="sIndent">string to indent</param>
    Public Overloads Sub WriteToWorkflowXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String)
        ' only write info if something changed
        If Not mSnap = StepInfo.EnumChangeState.Unchanged Then
            sBuf.Append(sIndent + "<snap_cmd>" & vbCrLf)
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<snapagent><![CDATA[" + msSnapAgent + "]]></snapagent>" & vbCrLf)
            ' & with an enum writes its numeric value, which the reader above expects.
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<snap>" & mSnap & "</snap>" & vbCrLf)
            sBuf.Append(sIndent + "</snap_cmd>" & vbCrLf)
        End If
    End Sub

End Class  ' class SnapCommandItem
