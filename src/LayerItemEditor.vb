Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
'''  Used to specify the StepLayerInfo collection editor and display list of selections.
''' </summary>
''' <remarks></remarks>
Public Class LayerItemEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Sub New()

    End Sub

#Region "ITypeEditor implementation"

    ''' <summary>
    ''' Provides an editor to edit layer information
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value">ArrayList of objects of type StepLayerInfo</param>
    ''' <returns></returns>
    ''' <remarks>Called from PropertyGrid to edit layer information</remarks>
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                        ByVal provider As System.IServiceProvider, _
                                        ByVal value As Object) As Object
        StepInfoLogger.Log("LayerItemEditor - EditValue")
        Debug.Print("LayerItemEditor - EditValue")

        ' value must be a StepLayerInfo and context.Instance a StepInfo, or CType throws.
        Dim sll As StepLayerInfo = CType(value, StepLayerInfo)
        Dim edtSLL As LayerItemEditorDlg = Nothing

        ' get info to app. LayerItemEditor           
        Dim step_info As StepInfo = CType(context.Instance, StepInfo)

        edtSLL = New LayerItemEditorDlg
        edtSLL.AddDataFrameConfig(StepConfiguration.Instance.GetAllDataFrames)
        edtSLL.UsingClassicSnapping = step_info.UsingClassicSnapping

        ' specify selected layer and template info
        edtSLL.InitializeStepLayerSelections(sll)

        Dim svc As IWindowsFormsEditorService = _
            CType(provider.GetService(GetType(IWindowsFormsEditorService)),  _
            IWindowsFormsEditorService)
        ' Without an editor service, or when the dialog is cancelled, the original value is
        ' returned unchanged.
        If Not svc Is Nothing Then
            If Not (svc.ShowDialog(edtSLL) = DialogResult.Cancel) Then
                sll = edtSLL.GetSelectedStepLayerInfo
            End If
        End If

        edtSLL.Dispose()
        edtSLL = Nothing

        Return sll

    End Function

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Modal only when there is an instance, since EditValue reads context.Instance. Otherwise
        ' the base style applies, which shows no edit button.
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.Modal
        End If
        Return MyBase.GetEditStyle(context)
    End Function

#End Region

End Class
