Imports System.Collections
''' <summary>
''' Script-based Frequently Used Tools Event Arguments
''' </summary>
''' <remarks>This class is used to send command items, which encodes the CmdItem type string and caption/tooltip of a command.
''' An indication as to whether the replace list command was cancelled or not is also included.</remarks>
Public Class CmdItemEventArgs
    Inherits System.EventArgs
    Private marrCmdItems As ArrayList
    Private mbCancelled As Boolean
    '''     <summary>Constructor to set command item data and cancel status properties</summary>
    '''     <param name="arrCmdItems">(IN) The ArrayList which contains a collection of command item ids and strings separated by '|'</param>
    '''     <param name="bCancelled">(IN) Whether the command was cancelled</param>
    Public Sub New(ByVal arrCmdItems As ArrayList, ByVal bCancelled As Boolean)
        ' Copies the list so later changes by the raiser don't reach handlers. Passing Nothing
        ' throws ArgumentNullException.
        marrCmdItems = New ArrayList(arrCmdItems)
        mbCancelled = bCancelled
    End Sub
    ''' <summary>Gets the command item data collection (by value).</summary>
    Public ReadOnly Property CommandItems() As IList
        Get
            ' A new copy on every call, so one handler's edits are not seen by later handlers.
            Return New ArrayList(marrCmdItems)
        End Get
    End Property

    ''' <summary>Gets a value indicating whether the command was cancelled.</summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mbCancelled
        End Get
    End Property

End Class ' CmdItemEventArgs
