''' <summary>
''' Pairs a validation message with its type and sorts each type as either a warning or an error. A
''' ValidationItemCollection gathers these items, counts errors and warnings, and joins the raw
''' messages into a list.
''' </summary>
<Serializable()> _
Public Class ValidationItem
    Private msMsg As String
    Private mType As enumValidationItemType

    Public Sub New(ByVal sMsg As String, ByVal vType As enumValidationItemType)
        msMsg = sMsg
        mType = vType
    End Sub

    Public ReadOnly Property ValidationType() As enumValidationItemType
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property ValidationMsg() As String
        Get
            Return msMsg
        End Get
    End Property

    ''' <summary>
    ''' IsError is the exact complement of IsWarning, so every type except the three warning values
    ''' counts as an error, including values with no resource text.
    ''' </summary>
    Public ReadOnly Property IsError() As Boolean
        Get
            Return Not IsWarning
        End Get
    End Property

    Public ReadOnly Property IsWarning() As Boolean
        Get
            Return (mType = enumValidationItemType.warningNotConfigured Or _
                mType = enumValidationItemType.warningParentConfigured Or _
                mType = enumValidationItemType.warningNoDescription)
        End Get
    End Property

    ''' <summary>
    ''' Returns the text between the first two single quotes of an error message. For "Layer
    ''' 'Parcels' missing", iFirst is 6 and iSecond is 14, so the substring "'Parcels'" becomes
    ''' "Parcels". Warnings, empty messages, or messages with fewer than two quotes give "".
    ''' </summary>
    Public Function GetErrorItem() As String
        Dim sItem As String = ""
        Dim iFirst As Integer
        Dim iSecond As Integer
        If msMsg.Length > 0 AndAlso IsError Then
            iFirst = 0
            iSecond = 0
            iFirst = msMsg.IndexOf("'", 0)
            If iFirst >= 0 Then
                iSecond = msMsg.IndexOf("'", iFirst + 1)
            End If
            ' When only one quote exists, iSecond is -1, and when none exists, iFirst is -1, so
            ' both checks are needed before Substring.
            If iFirst >= 0 And iSecond >= 0 And iSecond > iFirst Then
                sItem = msMsg.Substring(iFirst, iSecond - iFirst + 1)
                sItem = sItem.Replace("'", "")
            End If
        End If

        Return sItem
    End Function

    Public Function ToStringInternal() As String
        Return msMsg
    End Function

    ''' <summary>
    ''' A type with no case in ItemTypeToString leaves the text ending in ": ".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return msMsg & ": " & ItemTypeToString(mType)
    End Function

    Private Function ItemTypeToString(ByVal vType As enumValidationItemType) As String
        Select Case vType
            Case enumValidationItemType.errNodeStyle
                Return My.Resources.sValidationErrNodeStyle
            Case enumValidationItemType.errDataFrame
                Return My.Resources.sValidationErrDataFrame
            Case enumValidationItemType.errLayers
                Return My.Resources.sValidationErrLayers
            Case enumValidationItemType.errEditTask
                Return My.Resources.sValidationErrEditTask
            Case enumValidationItemType.errTargetLayer
                Return My.Resources.sValidationErrTargetLayer
            Case enumValidationItemType.errCommand
                Return My.Resources.sValidationErrCommands
            Case enumValidationItemType.errGPItem
                Return My.Resources.sValidationErrGPItems
            Case enumValidationItemType.errSnapAgents
                Return My.Resources.sValidationErrSnapAgents
            Case enumValidationItemType.errTemplate
                Return My.Resources.sValidationErrTemplate
            Case enumValidationItemType.errConstructionTool
                Return My.Resources.sValidationErrConstructionTool
            Case enumValidationItemType.errElementNotSupported
                Return My.Resources.sValidationErrElementNotSupported
            Case enumValidationItemType.warningNotConfigured
                Return My.Resources.sValidationWarningNoConfig
            Case enumValidationItemType.warningParentConfigured
                Return My.Resources.sValidationWarningParentConfig
            Case enumValidationItemType.warningNoDescription
                Return My.Resources.sValidationWarningDesc
            Case Else
                Return ""
        End Select
    End Function
End Class

<Serializable()> _
Public Class ValidationItemCollection
    Inherits CollectionBase

    Public Sub New()
        Init()
    End Sub

    Public Sub Init()
        list.clear()
    End Sub

    Public Sub Add(ByVal pItem As ValidationItem)
        List.Add(pItem)
    End Sub

    Public Sub Remove(ByVal pItem As ValidationItem)
        List.Remove(pItem)
    End Sub

    ''' <summary>
    ''' An index at or past Count returns Nothing instead of throwing.
    ''' </summary>
    Public Function ValidationItem(ByVal index As Integer) As ValidationItem
        If index < list.Count Then
            Return CType(List(index), ValidationItem)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first item of the given type, or Nothing when none exists.
    ''' </summary>
    Private Function ValidationItemByType(ByVal vType As enumValidationItemType) As ValidationItem
        Dim pItem As ValidationItem
        For Each pItem In List
            If pItem.ValidationType = vType Then
                Return pItem
            End If
        Next pItem
        Return Nothing
    End Function

    ''' <summary>
    ''' Every item is either an error or a warning, so ErrorCount plus WarningCount always equals
    ''' Count.
    ''' </summary>
    Public Function ErrorCount() As Integer
        Dim pItem As ValidationItem
        Dim iCount As Integer = 0
        For Each pItem In List
            If pItem.IsError Then
                iCount = iCount + 1
            End If
        Next pItem
        Return iCount
    End Function
    Public Function WarningCount() As Integer
        Dim pItem As ValidationItem
        Dim iCount As Integer = 0
        For Each pItem In List
            If pItem.IsWarning Then
                iCount = iCount + 1
            End If
        Next pItem
        Return iCount
    End Function

    ''' <summary>
    ''' Lists each raw message, without its type text, as " - message" followed by CRLF, including
    ''' after the last one. An empty collection gives "".
    ''' </summary>
    Protected Friend Function ToStringInternal() As String
        Dim pItem As ValidationItem
        Dim sb As New System.Text.StringBuilder(32)
        For Each pItem In List
            sb.Append(" - " & pItem.ToStringInternal & vbCrLf)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns a single space whatever the contents. ToStringInternal gives the messages.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return " "
    End Function

End Class
