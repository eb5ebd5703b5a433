Option Explicit On 
Option Strict On

Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization

Class ParamItem

  Private mItems As ArrayList 'we may have more than 1 param (if imported from V3 styles)

  ''' <summary>
  ''' Any comma splits the text and empty pieces are kept, so "a,,b" holds three items. sItem must
  ''' not be Nothing.
  ''' </summary>
  Public Sub New(ByVal sItem As String)
    mItems = New ArrayList
    If sItem.Contains(",") = True Then
      'this is a V3 style with [N] parameters
      Dim sParams() As String = sItem.Split(",".ToCharArray())

      For Each sParam As String In sParams
        mItems.Add(sParam)
      Next
    Else
      'this is a V2 style with 1 single parameter
      mItems.Add(sItem)
    End If
  End Sub

  ''' <summary>
  ''' Shows only the first parameter, or blank when that one is whitespace.
  ''' </summary>
  Public Overrides Function ToString() As String
    If mItems.Count > 0 AndAlso mItems(0).ToString.Trim.Length > 0 Then
      Return CStr(mItems(0))
    End If
    Return ""
  End Function

  ''' <summary>
  ''' Rejoins every item with commas, e.g. items a and b give "a,b", the form the constructor
  ''' splits.
  ''' </summary>
  Public Function ToStringInternal() As String
    Dim sResult As String = ""
    For Each sVal As String In mItems
      sResult += sVal + ","
    Next
    If sResult.Length > 0 Then
      sResult = sResult.Substring(0, sResult.Length - 1)
    End If
    Return sResult
  End Function

End Class
