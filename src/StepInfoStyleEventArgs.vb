' Carries one StepInfoStyle to event handlers, set once in the constructor and exposed read-only.
Imports System.Windows.Forms

Public Class StepInfoStyleEventArgs
    Inherits System.EventArgs
    Private mpStepInfoStyle As StepInfoStyle
    Public Sub New(ByVal pStepInfoStyle As StepInfoStyle)
        mpStepInfoStyle = pStepInfoStyle
    End Sub
    Public ReadOnly Property StepInfoStyle() As StepInfoStyle
        Get
            Return mpStepInfoStyle
        End Get
    End Property

End Class
