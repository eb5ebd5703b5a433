' Lets a property grid offer the configured step info styles as a fixed drop-down list. The values
' come from StepConfiguration.Instance.StepInfoStyles, and being exclusive stops free-text entry.
Imports System.ComponentModel

Public Class StepInfoStyleItemConverter
    Inherits StringConverter
    Private arrValues As ArrayList
    Public Sub New()

        GetStyleArrayList()
    End Sub
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        ' Builds a new ArrayList copy on each call, so the list reflects the configuration's
        ' styles at that moment.
        Return New StandardValuesCollection(New ArrayList(StepConfiguration.Instance.StepInfoStyles))
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Fills arrValues with a copy of the configured styles when the converter is constructed.
    ''' </summary>
    Private Sub GetStyleArrayList()
        If Me.arrValues IsNot Nothing Then arrValues = Nothing
        arrValues = New ArrayList(StepConfiguration.Instance.StepInfoStyles)
    End Sub

End Class
