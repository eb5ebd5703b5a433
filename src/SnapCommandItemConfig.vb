Imports System.Text
Imports System.Xml

''' <summary>
''' This object represents a configuration option for a snapping command
''' </summary>
<Serializable()> _
Public Class SnapCommandItemConfig
    Implements ICloneable, IComparable

    Public msGuid As String = ""
    Public msProgId As String = ""
    ''' <summary>
    ''' ToString treats a caption equal to this resource text, ignoring case, as no caption and
    ''' shows the progid instead.
    ''' </summary>
    Public msCaption As String = My.Resources.sNotAvailable
    ''' <summary>
    ''' Nothing until a constructor or Init sets it; Init uses "" instead.
    ''' </summary>
    Public msCategory As String

    ''' <summary>
    ''' constructor with the following properties:
    ''' </summary>
    ''' <param name="sProgid">progid to use for this command</param>
    ''' <param name="sCaption">caption to use for this command</param>
    ''' <param name="sCategory">category to use for this command</param>
    ''' <param name="sGuid">string representation of the guid of this command</param>
    Public Sub New(ByVal sProgid As String, ByVal sCaption As String, ByVal sCategory As String, _
                   ByVal sGuid As String)

        msProgId = sProgid
        ' A Nothing caption keeps the default resource text.
        If Not sCaption Is Nothing Then
            ' Every "&" is removed, for example "&Snap" becomes "Snap" and "A && B" becomes "A
            ' B". Captions loaded from XML skip this step.
            msCaption = sCaption.Replace("&", "")
        End If
        msCategory = sCategory
        ' A Nothing guid keeps the empty default.
        If Not sGuid Is Nothing Then
            msGuid = sGuid
        End If
    End Sub

    ''' <summary>
    ''' copy constructor, create from existing object
    ''' </summary>
    ''' <param name="cmdItem">command item to copy</param>
    Public Sub New(ByVal cmdItem As SnapCommandItemConfig)
        CopyConfigInfo(cmdItem)
    End Sub


    ''' <summary>
    ''' constructor used to create from a config info node
    ''' </summary>
    ''' <param name="xmlCmdConfig">xml node containing command config info</param>
    Public Sub New(ByVal xmlCmdConfig As XmlNode)
        PopulateFromXmlNode(xmlCmdConfig)
    End Sub

    ''' <summary>
    ''' returns a displayable string for the item - basically the caption
    ''' </summary>
    ''' <returns>displayable string</returns>
    Public Overrides Function ToString() As String

        Dim sItem As String = ""
        ' Falls back to the progid when the caption is empty or equals the not-available text
        ' in any case. And evaluates both sides, so msCaption must not be Nothing.
        If msCaption.Length > 0 And Not (msCaption.ToLower.CompareTo(My.Resources.sNotAvailable.ToLower) = 0) Then
            sItem = msCaption
        Else
            sItem = msProgId
        End If

        Return sItem
    End Function

    ''' <summary>
    ''' This method populates this snap command item from a node
    ''' </summary>
    ''' <param name="pNode">node to populate from</param>
    Public Sub PopulateFromXmlNode(ByVal pNode As XmlNode)
        ' Fields are reset first, so any element missing or empty in the node leaves its
        ' default.
        Init()

        Dim sName As String
        ' Only child elements with a non-empty text node are read.
        Dim pNodeList As XmlNodeList = pNode.SelectNodes("*[text()!='']")
        Dim pNewNode As XmlNode

        For Each pNewNode In pNodeList
            sName = pNewNode.Name
            ' Names match case-sensitively and other elements are ignored. A repeated element
            ' overwrites the earlier value.
            Select Case sName
                Case "guid"
                    msGuid = pNewNode.InnerText.Trim
                Case "progid"
                    msProgId = pNewNode.InnerText.Trim
                Case "caption"
                    msCaption = pNewNode.InnerText.Trim
                Case "category"
                    msCategory = pNewNode.InnerText.Trim
            End Select
        Next

    End Sub


    ''' <summary>
    ''' this method writes this command item to string for XML output
    ''' </summary>
    ''' <param name="sBuf">string builder to append to</param>
    ''' <param name="sIndent">string to indent the output</param>
    ''' <param name="bForWorkflow">Flag for whether writing for worflow or step info</param>
    Public Sub WriteToXMLString(ByVal sBuf As System.Text.StringBuilder, ByVal sIndent As String, ByVal bForWorkflow As Boolean)

        ' The workflow form keeps only the guid, so progid, caption and category are not
        ' written there.
        If (bForWorkflow) Then
            ' for a workflow, everything is wrapped in a CDATA object
            sBuf.Append(sIndent + "<snapcmditem><![CDATA[" + msGuid + "]]></snapcmditem>" & vbCrLf)
        Else
            ' Only the guid is wrapped in CDATA. Caption and category go in as plain element
            ' text with < and > removed rather than escaped, so "<Edit>" is written as "Edit"; "&"
            ' is escaped.
            sBuf.Append(sIndent + "<snapcmditem>" & vbCrLf)
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<guid><![CDATA[" + msGuid + "]]></guid>" & vbCrLf)
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<progid>" + msProgId + "</progid>" & vbCrLf)
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<caption>" + StripBrackets(msCaption) + "</caption>" & vbCrLf)
            sBuf.Append(sIndent + StepInfoGlobal.sTab + "<category>" + StripBrackets(msCategory) + "</category>" & vbCrLf)
            sBuf.Append(sIndent + "</snapcmditem>" & vbCrLf)
        End If
    End Sub


    ''' <summary>
    ''' This method copies the contents of another source object to this
    ''' </summary>
    ''' <param name="cmdItemInfo">command info to copy</param>
    Public Sub CopyConfigInfo(ByVal cmdItemInfo As SnapCommandItemConfig)
        ' make a new copy of the source
        Init()

        msGuid = cmdItemInfo.msGuid
        msProgId = cmdItemInfo.msProgId
        msCaption = cmdItemInfo.msCaption
        msCategory = cmdItemInfo.msCategory
    End Sub


    ''' <summary>
    ''' initialization method
    ''' </summary>
    Protected Sub Init()
        ' Same defaults as the field initialisers except category, which starts as Nothing
        ' there and "" here.
        msGuid = ""
        msProgId = ""
        msCaption = My.Resources.sNotAvailable
        msCategory = ""
    End Sub


    ''' <summary>
    ''' Implementation of ICloneable (the clone method)
    ''' </summary>
    ''' <returns>cloned object</returns>
    Protected Function CloneMe() As Object
        Return New SnapCommandItemConfig(Me)
    End Function

    ''' <summary>
    ''' Implementation of ICloneable (the clone method)
    ''' </summary>
    ''' <returns>cloned object</returns>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return CloneMe()
    End Function


    ''' <summary>
    ''' The clone method that returns a SnapCommandItemConfig object
    ''' </summary>
    ''' <returns>cloned object</returns>
    Public Function Clone() As SnapCommandItemConfig
        Return CType(CloneMe(), SnapCommandItemConfig)
    End Function

    ''' <summary>
    ''' Implementation of IComparable to be able to sort an array
    ''' </summary>
    ''' <param name="obj">object to compare against</param>
    ''' <returns>same as IComparable.CompareTo()</returns>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Sorting uses only the progid, ignoring case. obj must be a SnapCommandItemConfig
        ' that is not Nothing.
        Return msProgId.ToLower.CompareTo(CType(obj, SnapCommandItemConfig).msProgId.ToLower)
    End Function

    ''' <summary>
    ''' strips &lt; and &gt; from this string
    ''' </summary>
    ''' <param name="sItem"></param>
    ''' <returns></returns>
    Protected Function StripBrackets(ByVal sItem As String) As String
        Return sItem.Replace("<", "").Replace(">", "").Replace("&", "&amp;")
    End Function


End Class  ' class SnapCommandItemConfig
