' Contract for step data that round-trips through workflow XML, with writing able to depend on
' whether edit templates are used, and copies from another instance.
Imports System.Xml
Imports System.Text

Public Interface IStepInfoWorkflow
    Sub PopulateFromWorkflowXmlNode(ByVal pNode As XmlNode)
    Sub WriteToWorkflowXMLString(ByVal sBuf As StringBuilder, _
                                 ByVal bUsingEditTemplates As Boolean, _
                                 ByVal sIndent As String)
    Sub CopyStepInfo(ByVal pStepInfoSource As IStepInfoWorkflow)
End Interface
