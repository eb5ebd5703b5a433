' Holds a step's layer items along with the name of the data frame they belong to, and edits them
' through LayerItemEditor. It reuses the helper's item list, adds a name lookup over it, and
' clones both the name and the items together.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Collections


<Serializable() _
, Editor(GetType(LayerItemEditor), GetType(UITypeEditor))> _
Partial Public Class StepLayerInfo
    Inherits StepPropertyHlpr
    Private msDataFrameName As String

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No base constructor is named here, so VB calls the parameterless one, which creates the
    ''' empty item list before the name is stored.
    ''' </summary>
    Public Sub New(ByVal sDataFrameName As String)
        StepInfoLogger.Log("New StepLayerInfo")
        msDataFrameName = sDataFrameName
    End Sub

    Public Sub New(ByVal arrItemList As IList)
        MyBase.New(arrItemList)
    End Sub
    Public Sub New(ByVal sDataFrameName As String, ByVal arrItemList As IList)
        ' The name is set first; AddItemInfo then swaps the empty list for a copy of the given
        ' items.
        Me.New(sDataFrameName)
        AddItemInfo(arrItemList)
    End Sub

#End Region

    Friend Property DataFrameName() As String
        Get
            Return msDataFrameName
        End Get
        Set(ByVal Value As String)
            msDataFrameName = Value
        End Set
    End Property

    Public Function ContainsLayerName(ByVal sName As String) As Boolean
        ' Each item is cast to LayerInfo, so any other item type in the list raises
        ' InvalidCastException. The search stops at the first item whose CompareTo against the
        ' name returns zero, and an empty list gives False.
        Dim eobj As IEnumerator = GetItemInfo.GetEnumerator
        While eobj.MoveNext
            Dim li As LayerInfo = CType(eobj.Current, LayerInfo)
            If li.CompareTo(sName) = 0 Then
                Return True
            End If
        End While
        Return False
    End Function

    Public Overrides Function ToString() As String
        StepInfoLogger.Log("StepLayerInfo ToString")
        Return My.Resources.sLayerItems
    End Function

#Region "IClonable Interface Implementation"
    Protected Overrides Function CloneMe() As Object
        ' The data frame name is passed along with the cloned items, so a copy keeps its frame.
        Return New StepLayerInfo(DataFrameName, CloneItems())
    End Function
    ' Returns the strongly comp type for clone function
    Public Shadows Function Clone() As StepLayerInfo
        Return CType(CloneMe(), StepLayerInfo)
    End Function
#End Region

End Class
