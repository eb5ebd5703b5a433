' Abstract base that owns an ArrayList of step items for the property classes. Subclasses read it
' through GetItemInfo, replace it through AddItemInfo, and implement ICloneable.Clone through
' CloneMe, usually building a new subclass instance from CloneItems. That copy is only as deep as
' each item's own Clone.
Imports System
Imports System.Collections.ObjectModel
Imports System.Collections


<Serializable()> _
Partial Public MustInherit Class StepPropertyHlpr
    Implements ICloneable
    Private marrItemInfo As ArrayList
#Region "Constructors"
    Public Sub New()
        MyBase.New()
        marrItemInfo = New ArrayList
    End Sub
    Public Sub New(ByVal arrItemList As IList)
        Me.New()
        AddItemInfo(arrItemList)
    End Sub
#End Region

#Region "StepInfo Item Methods"
    Friend Overloads Overridable Sub ClearItems()
        marrItemInfo.Clear()
    End Sub
    ' Main property of this helper class
    Friend Overloads Overridable Function GetItemInfo() As IList
        ' The live list is returned rather than a copy, so callers' changes go straight into this
        ' object's items.
        Return marrItemInfo
    End Function
    Friend Overloads Overridable Sub AddItem(ByVal item As Object)
        marrItemInfo.Add(item)
    End Sub
    ' Use to set items property
    Friend Overloads Overridable Sub AddItemInfo(ByVal arrItemList As IList)
        ' The old list is emptied before the reference is replaced, so anyone still holding it
        ' from GetItemInfo will see it become empty. The new ArrayList copies the element
        ' references from the argument; a Nothing argument makes that constructor throw.
        If marrItemInfo IsNot Nothing Then
            marrItemInfo.Clear()
            marrItemInfo = Nothing
        End If
        marrItemInfo = New ArrayList(arrItemList)
    End Sub
#End Region

#Region "ICloneable Interface For simple Clone Implementation"
    Protected Overridable Function CloneItems() As ArrayList
        Dim arrClonedList As ArrayList = _
              New ArrayList(marrItemInfo.Count)

        Dim ie As IEnumerator = marrItemInfo.GetEnumerator()
        While ie.MoveNext()
            ' Items that are ICloneable get copied and all others are shared. For example, with
            ' three items of which two are ICloneable, the result holds two new objects and one
            ' reference shared with the source.
            If TypeOf ie.Current Is ICloneable Then
                arrClonedList.Add(CType(ie.Current, ICloneable).Clone())
            Else
                arrClonedList.Add(ie.Current)
            End If
        End While
        Return arrClonedList
    End Function

    Public Overrides Function ToString() As String
        Return "(Collection)"
    End Function

    ''' <summary>
    ''' This is bound to ICloneable.Clone, so each subclass decides what concrete type a clone comes
    ''' back as.
    ''' </summary>
    Protected MustOverride Function CloneMe() As Object Implements ICloneable.Clone
#End Region

End Class
