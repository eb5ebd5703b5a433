' Event data that keeps its own copy of a list of items and a cancelled flag, both fixed when
' created and then only read.
Imports System.ComponentModel
Public Class GPItemEventArgs
    Inherits System.EventArgs

    Private marrGPItems As ArrayList
    Private mbCancelled As Boolean

    Public Sub New(ByVal arrGPItems As ArrayList, ByVal bCancelled As Boolean)
        ' The list is copied, so later changes to the caller's list do not reach this event.
        marrGPItems = New ArrayList(arrGPItems)
        mbCancelled = bCancelled
    End Sub

    Public ReadOnly Property CommandItems() As IList
        Get
            Return marrGPItems
        End Get
    End Property

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mbCancelled
        End Get
    End Property

End Class
