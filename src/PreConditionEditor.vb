Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing
''' <summary>
''' Property-grid editor. It asks for a modal button only when a context with an instance is
''' supplied; otherwise it uses the base style.
''' </summary>
Public Class PreConditionEditor
    Inherits UITypeEditor

#Region "Members"
    Public Shared ControlInvoked As Boolean
#End Region

   Public Sub New()

   End Sub

   ' Indicates whether the UITypeEditor provides a form-based (modal) dialog, 
   ' drop down dialog, or no UI outside of the properties window.
   Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
      If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
         Return UITypeEditorEditStyle.Modal
      End If

      Return MyBase.GetEditStyle(context)
   End Function

   ' Displays the UI for value selection.
   Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
      Return Nothing
   End Function
End Class
