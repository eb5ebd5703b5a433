Imports System.Text
Imports System.Xml

''' <summary>
''' This class represents a collection of SnapCommandItem objects
''' </summary>
<Serializable()> _
Public Class SnapCommandItemCollection
    Inherits SnapAgentInfoCollection

    ''' <summary>
    ''' default constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor
    ''' </summary>
    ''' <param name="pColl">collection to copy</param>
    Public Sub New(ByVal pColl As SnapCommandItemCollection)
        ' The implicit MyBase.New() has already run Init, and CopyStepInfo resolves to the
        ' override below.
        CopyStepInfo(pColl)
    End Sub


    ''' <summary>
    ''' This method copies the contents of pStepInfoSource to this
    ''' </summary>
    ''' <param name="pStepInfoSource">IStepInfoComponentWorkflow to copy</param>
    Overrides Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow)
        Dim snapCmd As SnapCommandItem
        Dim pNewCmd As SnapCommandItem

        ' make a new copy of the source
        Init()
        ' Every source entry must be a SnapCommandItem.
        Dim pSourceList As SnapCommandItemCollection = CType(pStepInfoSource, SnapCommandItemCollection)

        For Each snapCmd In pSourceList
            ' Copying with the SnapCommandItem constructor keeps the subtype and the guid; the
            ' base version would build plain SnapAgentInfo entries.
            pNewCmd = New SnapCommandItem(snapCmd)
            Add(pNewCmd)
        Next
    End Sub


    ''' <summary>
    ''' This method populates this object from the XML for workflow
    ''' </summary>
    ''' <param name="pNode">node in doc to populate this object's info from</param>
    Overrides Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode)
        Dim snapCmd As SnapCommandItem
        Dim pSnapCmdList As XmlNodeList
        Dim pSnapCmdNode As XmlNode
        Dim sSnapAgent As String

        ' get all items called snap_cmd
        pSnapCmdList = pNode.SelectNodes("*[name() = 'snap_cmd']")

        ' Reads snap_cmd elements, not snapping. A name matching no entry is logged and
        ' skipped.
        For Each pSnapCmdNode In pSnapCmdList
            sSnapAgent = pSnapCmdNode.SelectSingleNode("snapagent").InnerText.Trim

            ' get the snap agent info object and populate it
            snapCmd = CType(SnapAgentByName(sSnapAgent), SnapCommandItem)
            ' The cast above requires every entry to be a SnapCommandItem. Because snapCmd is
            ' typed SnapCommandItem, its Overloads PopulateFromWorkflowXmlNode runs rather
            ' than the base version.
            If Not snapCmd Is Nothing Then
                snapCmd.PopulateFromWorkflowXmlNode(pSnapCmdNode)
            Else
                StepInfoLogger.Log("PopulateFromWorkflowXmlNode: Invalid snapcmd name '" + sSnapAgent + "'")
            End If
        Next

    End Sub

    ''' <summary>
    ''' this method writes this object to XML
    ''' </summary>
    ''' <param name="sBuf">string builder to write</param>
    ''' <param name="sIndent">string to indent</param>
    Overrides Sub WriteToWorkflowXMLString(ByVal sBuf As StringBuilder, ByVal sIndent As String)
        Dim snapCmd As SnapCommandItem

        For Each snapCmd In List()
            ' The same static-type rule applies here: the SnapCommandItem writer runs and
            ' produces snap_cmd elements.
            snapCmd.WriteToWorkflowXMLString(sBuf, sIndent)
        Next
    End Sub

    ''' <summary>
    ''' create method returning a new copy of this object
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function CloneMe() As Object
        ' Overriding this keeps Clone returning a SnapCommandItemCollection.
        Return New SnapCommandItemCollection(Me)
    End Function


End Class
