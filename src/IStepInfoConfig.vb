' Contract for step settings that load from a configuration XML node and write back as indented
' XML text.
Imports System.Xml
Imports System.Text

Public Interface IStepInfoConfig
    Sub PopulateFromConfigXmlNode(ByVal pNode As XmlNode)
    Sub WriteToConfigXMLString(ByVal sBuf As StringBuilder, _
                               ByVal sIndent As String)

End Interface
