Imports Esri.Apf.Apps.TaskAssistantSDK.Common
Imports Esri.Apf.Windows

''' -----------------------------------------------------------------------------
''' Class   : LayerSelectionDlg
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides a Layer Selection Dialog.
''' </summary>
''' -----------------------------------------------------------------------------

Partial Friend Class LayerSelectionDlg


#Region "Constructor"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Cosntructor.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        ' Both move buttons stay disabled until PopulateWithLayers calls CheckLeftAndRight
        ' with the real list counts.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Initially disable the buttons. They will be enabled based on the state of Selected Layers List.
        btnLeft.Enabled = False
        btnRight.Enabled = False
    End Sub

#End Region

#Region "Public Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fills the dialog with the layers of the data frame and the already selected layers.
    ''' </summary>
    ''' <param name="dfc"></param>
    ''' <param name="selLayers"></param>
    ''' -----------------------------------------------------------------------------
    Public Sub PopulateWithLayers(ByVal dfc As DataFrameConfig, ByVal selLayers As IList)
        ' dfc must not be Nothing, because its name and Layers are read before anything else.
        lblDataFrame.Text = My.Resources.Resources.sDataFrame + " " + dfc.DataFrameName

        'Disable sorting of the list box collection
        lstLayers.Sorted = False

        'clear the 2 lists 
        Clear()

        'Get all layers and put them into the Layers ListView. 
        Dim layerEnumerator As IEnumerator = dfc.Layers.GetEnumerator

        ' Every item in dfc.Layers must be a LayerItemConfig, or the CType below throws
        ' InvalidCastException.
        While layerEnumerator.MoveNext = True
            lstLayers.Items.Add(CType(layerEnumerator.Current, LayerItemConfig).LayerName)
        End While

        'Get Selected layers and put them into the Selected Layers ListView. 
        Dim selLayerEnumerator As IEnumerator = selLayers.GetEnumerator
        While selLayerEnumerator.MoveNext = True
            ' Items are added as they come; MoveItem later turns them into strings with CStr.
            lstSelectedLayers.Items.Add(selLayerEnumerator.Current)
        End While

        'Check and enableif necessary the Left and Right buttons
        CheckLeftAndRight()

        ' The guard is needed because setting SelectedIndex to 0 on an empty ListBox throws.
        If (lstLayers.Items.Count > 0) Then
            ' Preselecting the first available layer lets Right move it without a click.
            lstLayers.SelectedIndex = 0
        End If

        'Enable sorting of the list box collection
        lstLayers.Sorted = True
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Depending upon the list counts, shows/hides both left and right buttons
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub CheckLeftAndRight()
        ' Each button is enabled only while its source list has something to move, so MoveItem
        ' is never asked to move from an empty list through the buttons.
        btnRight.Enabled = lstLayers.Items.Count > 0
        btnLeft.Enabled = lstSelectedLayers.Items.Count > 0
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clears both the layer list and the selected list. This would happen when the
    ''' user selects a new data frame from the combobox above the lists.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Clear()
        ' Both lists are emptied first, so repeated PopulateWithLayers calls replace the
        ' contents instead of appending to them.
        lstLayers.Items.Clear()
        lstSelectedLayers.Items.Clear()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the click events on OK, Cancel, Left and Right buttons
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' -----------------------------------------------------------------------------
    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnLeft.Click, btnOK.Click, btnRight.Click
        ' The handler is wired only to buttons, so the cast cannot fail here.
        Dim btn As Button = CType(sender, Button)

        If btn Is btnOK Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        ElseIf btn Is btnCancel Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf btn Is btnLeft Then
            ' A move changes both counts, so the buttons are rechecked after every move.
            MoveItem(lstSelectedLayers, lstLayers)
            CheckLeftAndRight()
        ElseIf btn Is btnRight Then
            MoveItem(lstLayers, lstSelectedLayers)
            CheckLeftAndRight()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Moves a selected item from the source listbox to the target listbox
    ''' </summary>
    ''' <param name="lstSource"></param>
    ''' <param name="lstTarget"></param>
    ''' -----------------------------------------------------------------------------
    Private Sub MoveItem(ByVal lstSource As ListBox, ByVal lstTarget As ListBox)
        ' An empty source does nothing, because the SelectedIndex assignment and RemoveAt
        ' below would throw.
        If (lstSource.Items.Count() > 0) Then
            'Set the default selected index to the first item.
            If (lstSource.SelectedIndex < 0) Then
                ' With nothing selected, the first item in the source list is moved.
                lstSource.SelectedIndex = 0
            End If

            'Retrieve the item from the left
            Dim sLayerName As String = CStr(lstSource.Items.Item(lstSource.SelectedIndex))
            'Remove it from the left
            lstSource.Items.RemoveAt(lstSource.SelectedIndex)
            'Add it to the right
            lstTarget.SelectedIndex = lstTarget.Items.Add(sLayerName)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the list of selected layers 
    ''' </summary>
    ''' <returns></returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetSelectedLayers() As IList
        ' ArrayList copies the items, so the returned list stays unchanged if the dialog's
        ' lists change later.
        Return New ArrayList(lstSelectedLayers.Items())
    End Function

#End Region

End Class
