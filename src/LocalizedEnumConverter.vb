' Shows enum values in a PropertyGrid as localized text and turns that text back into enum values.
' Two hashtables are built once, on the first conversion, from the converter's standard values.
' One maps text to value and the other maps a TypeName_ValueName key to text. Anything they do not
' hold goes through the base EnumConverter, which uses the plain member names.
Option Explicit On 
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization

Public Class LocalizedEnumConverter
    Inherits EnumConverter

    ''' <summary>
    ''' Text-to-value table; Nothing until GetLookupTables runs, and it doubles as the built flag.
    ''' </summary>
    Private StringToEnumVal As Hashtable = Nothing
    Private EnumValToString As Hashtable = Nothing

    Public Sub New(ByVal type As Type)
        MyBase.New(type)
    End Sub

    Private Sub GetLookupTables()
        If StringToEnumVal Is Nothing = False Then Exit Sub
        StringToEnumVal = New Hashtable
        EnumValToString = New Hashtable

        Dim vals As ICollection = GetStandardValues()
        Dim sEnumValue As String = ""

        For Each item As Object In GetStandardValues()
            ' A key like enumChangeState_On picks the resource sEnumChangeStateOn; only the three
            ' enumChangeState members have texts here.
            Dim key As String = String.Format("{0}_{1}", item.GetType().Name, item.ToString())
            If key.CompareTo("enumChangeState_Off") = 0 Then
                sEnumValue = My.Resources.Resources.sEnumChangeStateOff
            ElseIf key.CompareTo("enumChangeState_On") = 0 Then
                sEnumValue = My.Resources.Resources.sEnumChangeStateOn
            ElseIf key.CompareTo("enumChangeState_Unchanged") = 0 Then
                sEnumValue = My.Resources.Resources.sEnumChangeStateUnchanged
            End If

            If sEnumValue.Length > 0 Then
                ' Duplicate texts or keys keep their first mapping, so Add never throws on a
                ' repeat.
                If Not StringToEnumVal.ContainsKey(sEnumValue) Then
                    StringToEnumVal.Add(sEnumValue, item)
                End If

                If Not EnumValToString.ContainsKey(key) Then
                    EnumValToString.Add(key, sEnumValue)
                End If
            End If
        Next
    End Sub

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        Me.GetLookupTables()

        If TypeOf value Is String Then
            Dim ret As Object = Nothing
            Try
                ' A missing text gives Nothing from the Hashtable, which sends the string to the
                ' base parser below, so plain member names still convert.
                ret = StringToEnumVal(CStr(value))
            Catch ex As Exception

            End Try
            If IsNothing(ret) Then
                ret = MyBase.ConvertFrom(context, culture, value)
            End If
            Return ret
        End If

        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        Me.GetLookupTables()
        ' Only conversions to String are localized; a value with no table entry falls through to
        ' the base result.
        If value IsNot Nothing And destinationType Is GetType(String) Then
            Dim key As String = String.Format("{0}_{1}", value.GetType().Name, value.ToString())
            Dim ret As Object
            Try
                ret = EnumValToString(key)
                If ret IsNot Nothing Then Return ret
            Catch ex As Exception

            End Try
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
