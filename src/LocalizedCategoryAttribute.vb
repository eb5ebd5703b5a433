' Maps category keys given on properties to localized PropertyGrid category titles from the
' project resources. The grid reads Category, which calls GetLocalizedString with the key passed
' to the constructor. A recognized key returns the resource text, and any other key falls back to
' the framework's own translation or, failing that, to the key itself.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

Public Class LocalizedCategoryAttribute
Inherits CategoryAttribute

    Public Sub New(ByVal sCategory As String)
        MyBase.New(sCategory)
    End Sub

    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        ' Computed first so that an unknown key, or an exception in the chain below, still yields
        ' the standard result.
        Dim sStd As String = MyBase.GetLocalizedString(value)

        Try
            ' Keys are lowercased before comparing, so "Arcmap", "TOC" or "toc" match with any
            ' casing.
            If value.ToLower.CompareTo("application") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryApplication
            ElseIf value.ToLower.CompareTo("appearance") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryAppearance
            ElseIf value.ToLower.CompareTo("arcmap") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryArcmap
            ElseIf value.ToLower.CompareTo("edit") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryEdit
            ElseIf value.ToLower.CompareTo("design") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryDesign
            ElseIf value.ToLower.CompareTo("storage") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryStorage
            ElseIf value.ToLower.CompareTo("behavior") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryBehavior
            ElseIf value.ToLower.CompareTo("snapping") = 0 Then
                Return My.Resources.Resources.sPropGridCategorySnapping
            ElseIf value.ToLower.CompareTo("toc") = 0 Then
                Return My.Resources.Resources.sPropGridCategoryTOC
            End If
        Catch ex As Exception
        End Try

        Return sStd
    End Function

End Class
