' Contract for a step component that loads itself from a workflow XML node, writes itself back as
' indented XML text, and copies another's data.
Imports System.Xml
Imports System.Text

Public Interface IStepInfoComponentWorkflow
    Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode)
    Sub WriteToWorkflowXMLString(ByVal sBuf As StringBuilder, _
                                 ByVal sIndent As String)
    Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoComponentWorkflow)
End Interface
