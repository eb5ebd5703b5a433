''' -----------------------------------------------------------------------------
''' Project		 : Esri.Apf.Apps.TaskAssistantSDK
''' Class	 : LayerInfoEventArgs 
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' LayerInfoEventArgs class is used as argument class for events that carry step layer information.
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class LayerInfoEventArgs
    Inherits EventArgs
    Private mpSteplayerInfo As StepLayerInfo


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Default Constructor.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal pStepLayerInfo As StepLayerInfo)
        ' The argument is stored without any check for Nothing, so a Nothing passed here is what
        ' SelectedStepLayerInfo returns.
        mpSteplayerInfo = pStepLayerInfo
    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This property provides the runtime information to the calling methods.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property SelectedStepLayerInfo() As StepLayerInfo
        Get
            ' This is read-only and has no setter, so the constructor argument is the only value
            ' any event handler will see.
            Return mpSteplayerInfo
        End Get
    End Property

End Class
