Friend Class StepInfoEditorAttributes

    Friend mList As Hashtable
    Public Shared ReadOnly Instance As New StepInfoEditorAttributes

    Public Sub New()
        mList = New Hashtable
    End Sub

    ''' <summary>
    ''' Registers an editor for a property; if the key is already present, the first editor
    ''' registered is kept and later ones are ignored.
    ''' </summary>
    Public Sub AddEditorAttribute(ByVal sKeyProperty As String, ByVal sEditor As String)
        'The user may create the same step info type several time, only add one instance
        If mList.Contains(sKeyProperty) = False Then
            mList.Add(sKeyProperty, sEditor)
        End If
    End Sub

End Class
