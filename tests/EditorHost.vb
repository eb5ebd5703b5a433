Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

' The tests share StepConfiguration.Instance, the style files and one display: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the property grid's part in a test: hands a UITypeEditor the object being edited and an
''' editor service that shows its dialog, or its drop-down control in a form, on the (Xvfb)
''' display, runs the test's action on it once it is shown, and closes it if the action did not.
''' An exception in the action or in the form's own handlers is thrown again after it closes.
''' </summary>
Public Class EditorHost
    Implements ITypeDescriptorContext, IWindowsFormsEditorService

    Private Shared mError As Exception
    Private ReadOnly mInstance As Object
    Private ReadOnly mProperty As PropertyDescriptor
    Private ReadOnly mDrive As Action(Of Control)
    Private mDropDown As Form

    Shared Sub New()
        AddHandler Application.ThreadException, Sub(s, e) mError = If(mError, e.Exception)
    End Sub

    Public Sub New(ByVal instance As Object, ByVal pProperty As PropertyDescriptor, ByVal drive As Action(Of Control))
        mInstance = instance
        mProperty = pProperty
        mDrive = drive
    End Sub

    ''' <summary>
    ''' Opens the editor of the named property on the object's current value, as the grid does,
    ''' and returns what the editor gives back (the grid would then assign it).
    ''' </summary>
    Public Shared Function Edit(ByVal instance As Object, ByVal sProperty As String, ByVal drive As Action(Of Control)) As Object
        Dim pProp As PropertyDescriptor = TypeDescriptor.GetProperties(instance)(sProperty)
        Dim pEditor As UITypeEditor = CType(pProp.GetEditor(GetType(UITypeEditor)), UITypeEditor)
        Dim pHost As New EditorHost(instance, pProp, drive)
        Return pEditor.EditValue(pHost, pHost, pProp.GetValue(instance))
    End Function

    ''' <summary>Shows the form modally, runs drive on it once shown, and closes it if drive did not.</summary>
    Public Shared Function ShowDialog(ByVal pForm As Form, ByVal drive As Action(Of Control), Optional ByVal pTarget As Control = Nothing) As DialogResult
        mError = Nothing
        AddHandler pForm.Shown, Sub()
                                    Try
                                        drive(If(pTarget, pForm))
                                    Catch ex As Exception
                                        mError = If(mError, ex)
                                    End Try
                                    If pForm.Visible AndAlso pForm.DialogResult = DialogResult.None Then pForm.Close()
                                End Sub
        Dim eResult As DialogResult = pForm.ShowDialog()
        If mError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(mError).Throw()
        Return eResult
    End Function

    ''' <summary>
    ''' Once a form of the named type (such as Mono's MessageBoxForm) is open, runs answer on it:
    ''' for the prompts a handler raises while the test drives a dialog.
    ''' </summary>
    Public Shared Sub WhenShown(ByVal sFormTypeName As String, ByVal answer As Action(Of Form))
        Dim pTimer As New Timer With {.Interval = 50}
        AddHandler pTimer.Tick, Sub()
                                    For Each pForm As Form In Application.OpenForms
                                        If pForm.GetType.Name = sFormTypeName AndAlso pForm.Visible Then
                                            pTimer.Stop()
                                            pTimer.Dispose()
                                            answer(pForm)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        pTimer.Start()
    End Sub

    ''' <summary>Clicks the button of the form, or of any control in it, whose text is sText (ignoring "&amp;").</summary>
    Public Shared Sub ClickButton(ByVal pRoot As Control, ByVal sText As String)
        For Each pCtl As Control In pRoot.Controls
            If TypeOf pCtl Is Button AndAlso pCtl.Text.Replace("&", "") = sText Then
                CType(pCtl, Button).PerformClick()
                Return
            End If
            ClickButton(pCtl, sText)
        Next
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, e.g. Raise(tree, "OnMouseUp", args).</summary>
    Public Shared Sub Raise(ByVal pTarget As Control, ByVal sOnMethod As String, ByVal e As EventArgs)
        pTarget.GetType.GetMethod(sOnMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {e.GetType}, Nothing).Invoke(pTarget, New Object() {e})
    End Sub

#Region "IWindowsFormsEditorService"
    Public Function ShowDialogForEditor(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
        Return ShowDialog(dialog, mDrive)
    End Function

    Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        mDropDown = New Form With {.ClientSize = control.Size}
        mDropDown.Controls.Add(control)
        ShowDialog(mDropDown, mDrive, control)
        mDropDown.Controls.Remove(control)
        mDropDown.Dispose()
    End Sub

    Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        mDropDown.DialogResult = DialogResult.OK
    End Sub
#End Region

#Region "ITypeDescriptorContext"
    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(IWindowsFormsEditorService) Then Return Me
        Return Nothing
    End Function

    Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Get
            Return mInstance
        End Get
    End Property

    Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Get
            Return mProperty
        End Get
    End Property

    Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Get
            Return Nothing
        End Get
    End Property

    Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
        Return True
    End Function

    Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub
#End Region
End Class
