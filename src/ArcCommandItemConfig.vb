' Holds the configuration of one command item (progid, guid, category, name, message, caption,
' parameters and parameter-dialog settings), plus a category collection and a comparer that group
' and order such items. An item is built from a "progid;category" string, from explicit values, by
' copying another item, or from an XML node. The element names PopulateFromXmlNode reads must
' match the ones WriteToXMLString writes. When the caption is empty or the not-available text, the
' display methods look up a matching configured item through StepConfiguration and keep its
' caption. ArcCommandItemCategoryConfig keeps a list plus case-insensitive progid and guid
' dictionaries, filled only through its Add.
Imports System.Xml

''' <summary>
''' Configuration information for a single GenericCommand.
''' </summary>
<Serializable()> _
Public Class ArcCommandItemConfig
    Implements ICloneable, IComparable

    'Since Arcmap provides no way other than CoCreateInstance to create a *common* instance 
    'for a CoClass class, we store the progid under which the class is registered in the 
    'system registry and that can be used to look up it's ClsId either with CLSIDFromProgID 
    'or when CoCreateInstance is called.  This will allow us to add a specific application
    'for this command to the Task run time system. 

    Public msGuid As String = ""
    Public msProgId As String = ""
    ''' <summary>
    ''' The not-available resource text is the "unknown" marker that ToString, ToStringWithParams
    ''' and GetConfigCmdItem test for, so it must stay distinct from any real category or caption.
    ''' </summary>
    Public msCategory As String = My.Resources.sNotAvailable
    Public msName As String = My.Resources.sNotAvailable
    Public msMessage As String = My.Resources.sNotAvailable
    Public msCaption As String = My.Resources.sNotAvailable
    ''' <summary>
    ''' Only the eight- and eleven-argument constructors set the image. Init clears it,
    ''' CopyConfigInfo does not copy it, and XML holds only an empty bitmap element, so clones and
    ''' XML-built items have no image.
    ''' </summary>
    Public mBmpImage As Bitmap = Nothing
    Public msParams As String = ""


    'Parameter dialog related properties------------>
    Public mParamDlgStyle As enumParameterDialogEditStyle = enumParameterDialogEditStyle.None

    ''' <summary>
    ''' These two strings are written to XML only when non-empty; otherwise reading back leaves the
    ''' Init defaults of empty strings.
    ''' </summary>
    Public msParamDlgValues As String = ""
    Public msParamDlgText As String = ""

    ''' <summary>
    ''' Accepts a bare progid or the semicolon-joined form that WriteToXMLString produces for
    ''' workflows, e.g. "Cmd.One;Edit&amp;ing" gives progid "Cmd.One" and category "Editing".
    ''' </summary>
    Public Sub New(ByVal sProgid As String)
        If (sProgid Is Nothing) Then
            Throw New System.ArgumentNullException(My.Resources.sCommandProgIdNotNull)
        End If

        ' IndexOf must be greater than zero, so a string starting with ";" falls to the else
        ' branch and is kept whole as the progid.
        If (sProgid.IndexOf(";".ToCharArray()) > 0) Then
            Dim sParts() As String = Split(sProgid, ";".ToCharArray())
            Select Case sParts.Length
                ' With three parts the third is discarded; only progid and category are taken.
                Case 3
                    msProgId = sParts(0)
                    msCategory = sParts(1).Replace("&", "")

                Case 2
                    'Assume 2nd item is Category. If it were Guid there would be 3 items
                    msProgId = sParts(0)
                    msCategory = sParts(1).Replace("&", "")

                ' Four or more parts are not split: the whole input becomes the progid.
                Case Else
                    msProgId = sProgid
            End Select
        Else
            msProgId = sProgid
        End If
    End Sub

    ''' <summary>
    ''' A Nothing argument leaves that field at its default. Ampersands are stripped from category,
    ''' caption, name and message, but guid and params are stored as given, and the progid is
    ''' assigned even when Nothing.
    ''' </summary>
    Public Sub New(ByVal sProgid As String, _
                   ByVal sCategory As String, _
                   ByVal sCaption As String, _
                   ByVal sGuid As String, _
                   ByVal sName As String, _
                   ByVal sMessage As String, _
                   ByVal sParams As String, _
                   ByVal bmpImage As Bitmap)
        msProgId = sProgid

        If sCategory IsNot Nothing Then
            msCategory = sCategory.Replace("&", "")
        End If

        If sCaption IsNot Nothing Then
            msCaption = sCaption.Replace("&", "")
        End If

        If sGuid IsNot Nothing Then
            msGuid = sGuid
        End If

        If sName IsNot Nothing Then
            msName = sName.Replace("&", "")
        End If

        If sMessage IsNot Nothing Then
            msMessage = sMessage.Replace("&", "")
        End If

        If bmpImage IsNot Nothing Then
            mBmpImage = bmpImage
        End If

        If sParams IsNot Nothing Then
            msParams = sParams
        End If
    End Sub

    Public Sub New(ByVal sProgid As String, _
                   ByVal sCategory As String, _
                   ByVal sCaption As String, _
                   ByVal sGuid As String, _
                   ByVal sName As String, _
                   ByVal sMessage As String, _
                   ByVal sParams As String, _
                   ByVal bmpImage As Bitmap, _
                   ByVal style As enumParameterDialogEditStyle, _
                   ByVal sParamValues As String, _
                   ByVal sParamDlgText As String)


        ' Chains to the eight-argument constructor so the same Nothing and ampersand rules apply;
        ' the style is then assigned unconditionally.
        Me.New(sProgid, sCategory, sCaption, sGuid, sName, sMessage, sParams, bmpImage)
        mParamDlgStyle = style
        If sParamValues IsNot Nothing Then
            msParamDlgValues = sParamValues
        End If
        If sParamDlgText IsNot Nothing Then
            msParamDlgText = sParamDlgText
        End If
    End Sub

    ''' <summary>
    ''' Resets every field through CopyConfigInfo's Init call before copying, so the copy never
    ''' carries the source's bitmap.
    ''' </summary>
    Public Sub New(ByVal cmdItem As ArcCommandItemConfig)
        'Sub New is used to clone an instance of this object
        CopyConfigInfo(cmdItem)
    End Sub

    ''' <summary>
    ''' Fields the node lacks keep the Init defaults.
    ''' </summary>
    Public Sub New(ByVal xmlCmdConfig As XmlNode)
        PopulateFromXmlNode(xmlCmdConfig)
    End Sub

    ''' <summary>
    ''' virtual ToString that gives back a display string for the dialog.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sRet As String = ""

        ' The placeholder test here is case-sensitive, while the one below is case-insensitive. A
        ' caption found by the lookup is stored in msCaption, so later calls skip the search.
        If ((msCaption.Length = 0) Or (msCaption = My.Resources.sNotAvailable)) Then
            Dim pCmdItem As ArcCommandItemConfig = GetConfigCmdItem()
            If pCmdItem IsNot Nothing Then
                msCaption = pCmdItem.msCaption
            End If
        End If

        ' Falls back to the progid when the caption is still empty or equals the not-available
        ' text in any case.
        If ((msCaption.Length > 0) And (Not msCaption.ToLower.CompareTo(My.Resources.sNotAvailable.ToLower) = 0)) Then
            sRet = msCaption
        Else
            sRet = msProgId
        End If

        Return sRet
    End Function

    ''' <summary>
    ''' Same caption choice as ToString. Non-empty params go on a second, tab-indented line, e.g.
    ''' caption "Select" with params "a=1" yields "Select", a newline, a tab, the params label, a
    ''' space and "a=1".
    ''' </summary>
    Public Function ToStringWithParams() As String
        Dim sRet As String = ""

        If ((msCaption.Length = 0) Or (msCaption = My.Resources.sNotAvailable)) Then
            Dim pCmdItem As ArcCommandItemConfig = GetConfigCmdItem()
            If pCmdItem IsNot Nothing Then
                msCaption = pCmdItem.msCaption
            End If
        End If

        If ((msCaption.Length > 0) And (Not msCaption.ToLower.CompareTo(My.Resources.sNotAvailable.ToLower) = 0)) Then
            sRet = msCaption
        Else
            sRet = msProgId
        End If

        If msParams Is Nothing Then
            msParams = String.Empty
        End If

        If (msParams.Length > 0) Then
            sRet = sRet & vbNewLine & vbTab & My.Resources.sStepInfoCommandParams & " " & msParams
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' virtual Function to build object from XML settings
    ''' </summary>
    Public Sub PopulateFromXmlNode(ByVal pNode As XmlNode)
        'Initialize any properties (in case this is being used as a 
        'second-phase-constructor
        Init()

        Dim node As XmlNode
        ' The XPath selects only child elements that have a non-empty text node, so empty elements
        ' such as the written <bitmap/> never reach the Select.
        Dim nodes As XmlNodeList = pNode.SelectNodes("*[text()!='']")

        Dim sName As String

        For Each node In nodes
            sName = node.Name
            ' Element names match case-sensitively; unknown names are skipped. There is no case
            ' for params, so msParams stays empty after this method.
            Select Case sName
                Case "guid"
                    msGuid = node.InnerText.Trim()
                Case "progid"
                    msProgId = node.InnerText.Trim()
                Case "category"
                    msCategory = node.InnerText.Trim()
                Case "name"
                    msName = node.InnerText.Trim()
                Case "bitmap"
                Case "message"
                    msMessage = node.InnerText.Trim()
                Case "caption"
                    msCaption = node.InnerText.Trim()
                Case "paramDlgStyle"
                    ' A non-numeric value makes CInt throw out of this method, leaving the fields
                    ' already read in place.
                    mParamDlgStyle = CType(CInt(node.InnerText.Trim()), enumParameterDialogEditStyle)
                Case "paramDlgValues"
                    msParamDlgValues = node.InnerText.Trim()
                Case "paramDlgText"
                    msParamDlgText = node.InnerText.Trim()
            End Select
        Next node
    End Sub

    ''' <summary>
    ''' Intended for populating a hidden xml element for use when runtime needs to create a command from this xml
    ''' </summary>
    Public Sub WriteToXMLString(ByVal sBuf As System.Text.StringBuilder, _
                          ByVal sIndent As String, _
                          ByVal bForWorkflow As Boolean)

        If msParams Is Nothing Then
            msParams = String.Empty
        End If

        'This Is the workflow version of cmditem
        If (bForWorkflow = True) Then
            ' Uses the "progid;category" form that the single-string constructor splits back
            ' apart.
            Dim sProgidWithCategory As String = msProgId & ";" & msCategory

            If (msParams.Length > 0) Then
                ' Params go in an attribute, so SecurityElement.Escape turns quotes, ampersands
                ' and angle brackets into entities.
                sBuf.Append(sIndent & "<arcmapcmditem params=""" & System.Security.SecurityElement.Escape(msParams) & """><![CDATA[" & sProgidWithCategory & "]]></arcmapcmditem>" + vbNewLine)
            Else
                sBuf.Append(sIndent & "<arcmapcmditem><![CDATA[" & sProgidWithCategory & "]]></arcmapcmditem>" + vbNewLine)
            End If
            Exit Sub
        End If

        ' The element is built in a private buffer and parsed with LoadXml before it is appended.
        ' Malformed output, or any other exception, is caught, so the caller's buffer is left
        ' unchanged.
        Dim buf As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim doc As New System.Xml.XmlDocument
        Try
            buf.Append(sIndent & "<cmditem>" & vbNewLine)
            buf.Append(sIndent & StepInfoGlobal.sTab & "<guid><![CDATA[" & msGuid & "]]></guid>" & vbNewLine)
            buf.Append(sIndent & StepInfoGlobal.sTab & "<progid>" & msProgId & "</progid>" & vbNewLine)
            ' StripBrackets removes angle brackets and escapes ampersands. InnerText decodes them
            ' again on read, so "A & B" round-trips, but "<" and ">" are lost.
            buf.Append(sIndent & StepInfoGlobal.sTab & "<category>" & StripBrackets(msCategory) & "</category>" & vbNewLine)
            buf.Append(sIndent & StepInfoGlobal.sTab & "<name>" & StripBrackets(msName) & "</name>" & vbNewLine)
            buf.Append(sIndent + StepInfoGlobal.sTab + "<bitmap/>" + vbNewLine)
            buf.Append(sIndent & StepInfoGlobal.sTab & "<message>" & StripBrackets(msMessage) & "</message>" & vbNewLine)
            buf.Append(sIndent & StepInfoGlobal.sTab & "<caption>" & StripBrackets(msCaption) & "</caption>" & vbNewLine)

            ' None is left out because it is also the Init default that PopulateFromXmlNode starts
            ' from.
            If mParamDlgStyle <> enumParameterDialogEditStyle.None Then
                buf.Append(sIndent & StepInfoGlobal.sTab & "<paramDlgStyle>" & CInt(mParamDlgStyle) & "</paramDlgStyle>" & vbNewLine)
            End If

            If (msParamDlgValues.Length > 0) Then
                buf.Append(sIndent & StepInfoGlobal.sTab & "<paramDlgValues>" & StripBrackets(msParamDlgValues) & "</paramDlgValues>" & vbNewLine)
            End If

            If (msParamDlgText.Length > 0) Then
                buf.Append(sIndent & StepInfoGlobal.sTab & "<paramDlgText>" & StripBrackets(msParamDlgText) & "</paramDlgText>" & vbNewLine)
            End If

            buf.Append(sIndent + "</cmditem>" + vbNewLine)

            doc.LoadXml(buf.ToString())

            sBuf.Append(buf.ToString())
        Catch ex As System.Exception
        Finally
            doc = Nothing
            buf = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Init runs first so fields not copied below, mainly the bitmap, are reset rather than kept
    ''' from this instance's earlier state.
    ''' </summary>
    Public Sub CopyConfigInfo(ByVal cmdItemInfo As ArcCommandItemConfig)
        'Initialize any properties (in case this is being used as a 
        'second-phase-constructor
        Init()

        msGuid = cmdItemInfo.msGuid
        msProgId = cmdItemInfo.msProgId
        msCategory = cmdItemInfo.msCategory
        msName = cmdItemInfo.msName
        msMessage = cmdItemInfo.msMessage
        msCaption = cmdItemInfo.msCaption
        msParams = cmdItemInfo.msParams

        If msParams Is Nothing Then
            msParams = String.Empty
        End If

        mParamDlgStyle = cmdItemInfo.mParamDlgStyle
        msParamDlgValues = cmdItemInfo.msParamDlgValues
        msParamDlgText = cmdItemInfo.msParamDlgText
    End Sub

    Protected Sub Init()
        msGuid = ""
        msProgId = ""
        msCategory = My.Resources.sNotAvailable
        msName = My.Resources.sNotAvailable
        msMessage = My.Resources.sNotAvailable
        msCaption = My.Resources.sNotAvailable
        mBmpImage = Nothing
        msParams = ""

        mParamDlgStyle = enumParameterDialogEditStyle.None
        msParamDlgValues = ""
        msParamDlgText = ""
    End Sub

    ''' <summary>
    ''' Returns the first configured item with the same progid, or Nothing. Any exception during the
    ''' search is swallowed and the result so far is returned.
    ''' </summary>
    Private Function GetConfigCmdItem() As ArcCommandItemConfig
        Dim pThisCmdItemConfig As ArcCommandItemConfig = Nothing
        Try
            Dim sValue As String

            ' Get the config version of this item (if any) and get di info from it
            If (msCategory.Length > 0) And Not (msCategory = My.Resources.sNotAvailable) Then
                ' See if we can find it based on category we currently have
                Dim pCmdItemList As System.Collections.IList = StepConfiguration.Instance.GetCommandItems(msCategory)

                ' Within a known category the list is scanned linearly and the progid is matched
                ' case-insensitively.
                For Each pTmpCmdItem As ArcCommandItemConfig In pCmdItemList
                    sValue = pTmpCmdItem.msProgId

                    If sValue.ToLower.CompareTo(msProgId.ToLower) = 0 Then
                        pThisCmdItemConfig = pTmpCmdItem
                        Exit For
                    End If
                Next pTmpCmdItem
            Else
                ' If category is not provided,  look through the categories until
                ' it is found.
                ' Category can have a second name for the "translated" version of
                ' the official Arcobjects name and enclosed in <>. Need to be able
                ' to match on either.
                Dim pCatItems As System.Collections.IList = StepConfiguration.Instance.GetAllCommandItemCategories

                For Each pCat As ArcCommandItemCategoryConfig In pCatItems
                    ' Without a usable category, each category's case-insensitive progid
                    ' dictionary is tried in order; the first category holding the progid wins.
                    pThisCmdItemConfig = pCat.ArcCommandItemFromProgid(msProgId)

                    If (Not pThisCmdItemConfig Is Nothing) Then
                        Exit For
                    End If
                Next pCat
            End If
        Catch ex As System.Exception
        End Try
        Return pThisCmdItemConfig
    End Function

#Region "ICloneable Interface"
    Protected Function CloneMe() As Object
        Return New ArcCommandItemConfig(Me)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return CloneMe()
    End Function

    ''' <summary>
    ''' Shadows gives callers a typed Clone, while ICloneable.Clone still returns Object; both go
    ''' through the copy constructor.
    ''' </summary>
    Public Shadows Function Clone() As ArcCommandItemConfig
        Return CType(CloneMe(), ArcCommandItemConfig)
    End Function

#End Region

#Region "IComparable Interface"
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim thatItem As ArcCommandItemConfig = CType(obj, ArcCommandItemConfig)

        ' obj must be a non-null ArcCommandItemConfig; otherwise CType or the member access
        ' throws. Only the progid takes part, case-insensitively.
        Return (Me.msProgId.ToLower.CompareTo(thatItem.msProgId.ToLower))
    End Function

#End Region

    Protected Function StripBrackets(ByVal sItem As String) As String
        ' Angle brackets are removed before ampersands are escaped, e.g. "A<b> & C" becomes "Ab
        ' &amp; C". An existing "&amp;" is escaped again to "&amp;amp;".
        Return sItem.Replace("<", "").Replace(">", "").Replace("&", "&amp;")
    End Function

End Class

Public Class ArcCommandItemConfigComparer
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Orders by guid, then progid, then name, all case-insensitively. When progids share the text
    ''' before their last dot, numeric suffixes compare as numbers.
    ''' </summary>
    Public Function Compare(ByVal xValue As Object, ByVal yValue As Object) As Integer Implements System.Collections.IComparer.Compare

        ' If either value is not an ArcCommandItemConfig, the pair is reported as equal.
        If TypeOf xValue Is ArcCommandItemConfig And TypeOf yValue Is ArcCommandItemConfig Then
            Dim x As ArcCommandItemConfig = CType(xValue, ArcCommandItemConfig)
            Dim y As ArcCommandItemConfig = CType(yValue, ArcCommandItemConfig)

            If x.msGuid.ToLower.CompareTo(y.msGuid.ToLower) = 0 Then
                If x.msProgId.ToLower.CompareTo(y.msProgId.ToLower) = 0 Then
                    Return x.msName.ToLower.CompareTo(y.msName.ToLower)
                Else
                    ' A progid without a "." has an empty prefix and is compared as a whole.
                    Dim iXPos As Integer = x.msProgId.LastIndexOf(".".ToCharArray())
                    Dim sXSuffix, sYSuffix As String
                    ' Math.Max turns a missing dot (-1) into length 0; Substring(iXPos + 1) then
                    ' starts at 0 and yields the whole progid as the suffix.
                    Dim sXPrefix As String = x.msProgId.Substring(0, Math.Max(iXPos, 0))
                    Dim sYPrefix As String
                    Dim iYPos As Integer

                    sXSuffix = x.msProgId.Substring(iXPos + 1)
                    iYPos = y.msProgId.LastIndexOf(".".ToCharArray())

                    sYPrefix = y.msProgId.Substring(0, Math.Max(iYPos, 0))
                    sYSuffix = y.msProgId.Substring(iYPos + 1)

                    ' Numeric comparison, e.g. "Tools.10" against "Tools.9": the prefixes match,
                    ' 10 > 9, so 1 is returned, whereas the string comparison would order
                    ' "tools.10" first.
                    If sXPrefix.ToLower.CompareTo(sYPrefix.ToLower) = 0 Then
                        Try
                            Dim iX As Integer = Convert.ToInt32(sXSuffix)
                            Dim iY As Integer = Convert.ToInt32(sYSuffix)
                            If iX < iY Then
                                Return -1
                            ElseIf iX > iY Then
                                Return 1
                            Else
                                ' Suffixes equal as numbers but different as text, such as "07"
                                ' and "7", are ranked equal.
                                Return 0
                            End If
                        Catch ex As System.Exception
                            ' A suffix that is not an integer, or that overflows Int32, falls back
                            ' to the plain case-insensitive progid comparison.
                            Return x.msProgId.ToLower.CompareTo(y.msProgId.ToLower)
                        End Try
                    Else
                        Return x.msProgId.ToLower.CompareTo(y.msProgId.ToLower)
                    End If
                End If
            Else
                Return x.msGuid.ToLower.CompareTo(y.msGuid.ToLower)
            End If
        Else
            Return 0
        End If
    End Function
End Class

''' <summary>
''' Basd on a named collection of ArcCommandItemConfig
''' These represent ArcCommandItems
''' </summary>
Public Class ArcCommandItemCategoryConfig
    Inherits System.Collections.CollectionBase

    Private msName As String
    Private mdictProgIds As Collections.Specialized.HybridDictionary
    Private mdictGuids As Collections.Specialized.HybridDictionary

    Public Sub New(ByVal sCategoryName As String)
        msName = sCategoryName
        ' True makes both dictionaries compare keys case-insensitively, which
        ' ArcCommandItemFromProgid relies on.
        mdictProgIds = New Collections.Specialized.HybridDictionary(True)
        mdictGuids = New Collections.Specialized.HybridDictionary(True)
    End Sub

    Public ReadOnly Property Category() As String
        Get
            Return msName
        End Get
    End Property

    ''' <summary>
    ''' The list always gets the item, but each dictionary keeps the first item added for a given
    ''' progid or guid. Later duplicates appear in the list while lookups still return the first
    ''' one.
    ''' </summary>
    Public Shadows Sub Add(ByVal cmdItem As ArcCommandItemConfig)
        MyBase.List.Add(cmdItem)
        If mdictProgIds.Contains(cmdItem.msProgId) = False Then
            mdictProgIds.Add(cmdItem.msProgId, cmdItem)
        End If

        If mdictGuids.Contains(cmdItem.msGuid) = False Then
            mdictGuids.Add(cmdItem.msGuid, cmdItem)
        End If
    End Sub

    Public Function ArcCommandItems() As System.Collections.IList
        ' Returns the live inner list; adding through it bypasses the progid and guid
        ' dictionaries.
        Return MyBase.List
    End Function

    Public Function SortedArcCommandItems() As System.Collections.IList
        Dim theComparer As ArcCommandItemConfigComparer = New ArcCommandItemConfigComparer()

        With MyBase.InnerList
            ' Sorts in place, so the order seen through ArcCommandItems changes too.
            .Sort(theComparer)
        End With

        theComparer = Nothing
        Return MyBase.InnerList
    End Function

    Public Function ContainsProgId(ByVal sProgid As String) As Boolean
        Return mdictProgIds.Contains(sProgid)
    End Function

    Public Function ContainsGuid(ByVal sGuid As String) As Boolean
        Return mdictGuids.Contains(sGuid)
    End Function

    ''' <summary>
    ''' Captions are compared case-insensitively, either as a whole string or as a substring, and
    ''' the first hit returns True.
    ''' </summary>
    Public Function ContainsCommandsWithText(ByVal sText As String, Optional ByVal bFullMatch As Boolean = False) As Boolean
        Dim cmdItem As ArcCommandItemConfig

        For Each cmdItem In MyBase.List
            If bFullMatch Then
                If cmdItem.msCaption.ToLower.CompareTo(sText.ToLower) = 0 Then
                    Return True
                End If
            Else
                If cmdItem.msCaption.ToLower.Contains(sText.ToLower) = True Then
                    Return True
                End If
            End If
        Next cmdItem
        Return False
    End Function

    Public Function ArcCommandItemFromProgid(ByVal sProgid As String) As ArcCommandItemConfig
        ' HybridDictionary returns Nothing for a missing key, so an unknown progid yields Nothing
        ' rather than an exception.
        ArcCommandItemFromProgid = CType(mdictProgIds.Item(sProgid), ArcCommandItemConfig)
    End Function

    Public Function ArcCommandItemFromGuid(ByVal sGuid As String) As ArcCommandItemConfig
        ArcCommandItemFromGuid = CType(mdictGuids.Item(sGuid), ArcCommandItemConfig)
    End Function

    ''' <summary>
    ''' Returns the category name so the category shows by name where it is displayed.
    ''' </summary>
    Public Overrides Function toString() As String
        toString = msName
    End Function
End Class
