''' <summary>
''' A drop-down control that lists possible target layers in a tree, with layers at the top and
''' their subtypes as children, and records the pick in a TargetLayerItem. InitTargetLayerSelections
''' must run first: it fills the tree, keeps a clone of the starting value for Escape and preselects
''' the matching node. A mouse release or Enter turns the selected node into a layer and subtype. It
''' then closes the drop-down through the editor service, or raises CloseCtrl when there is no
''' service. The mbClickOnPlus flag keeps expand or collapse clicks from counting as a choice.
''' </summary>
Public Class TargetLayerEditorCtl
    Private mTargetLayer As TargetLayerItem
    Private mOrigTargetLayer As TargetLayerItem
    Private m_iwfes As System.Windows.Forms.Design.IWindowsFormsEditorService
    Private mbClickOnPlus As Boolean
    Public Event CloseCtrl()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        m_iwfes = Nothing
        mbClickOnPlus = False
        mTargetLayer = New TargetLayerItem
    End Sub

    Public Sub New(ByVal iwfes As System.Windows.Forms.Design.IWindowsFormsEditorService)
        MyBase.New()
        InitializeComponent()
        m_iwfes = iwfes
        mbClickOnPlus = False
        mTargetLayer = New TargetLayerItem
    End Sub

    Public Sub InitTargetLayerSelections(ByVal lyrList As System.Collections.IList, ByVal pTargetLayer As TargetLayerItem)
        '' other steps may have set targets and subtypes
        Dim bFoundParent As Boolean
        mOrigTargetLayer = Nothing
        If pTargetLayer IsNot Nothing Then

            ' Escape hands back this copy in place of whatever mTargetLayer holds by then.
            mOrigTargetLayer = pTargetLayer.Clone

        End If
        '' configured targets and subtypes
        Dim pEnumLyr As System.Collections.IEnumerator = lyrList.GetEnumerator
        Dim pEnumLyrSubtypes As System.Collections.IEnumerator = Nothing
        Dim pDefn As LayerItemConfig
        '' nodes
        Dim pNode As System.Windows.Forms.TreeNode = Nothing
        Dim pNodeParent As System.Windows.Forms.TreeNode = Nothing
        Dim pNodeToSelect As System.Windows.Forms.TreeNode = Nothing
        tvwTargetLayer.SuspendLayout()
        While (pEnumLyr.MoveNext)
            pDefn = CType(pEnumLyr.Current, LayerItemConfig)
            If IsPossibleTargetLayer(pDefn.LayerType) = True Then
                pNodeParent = tvwTargetLayer.Nodes.Add(pDefn.LayerName, pDefn.LayerName)
                ' Case-insensitive name match; if several layers match, the last one is selected.
                If pTargetLayer IsNot Nothing AndAlso pTargetLayer.TargetLayer.Length > 0 AndAlso pDefn.LayerName.ToLower.CompareTo(pTargetLayer.TargetLayer.ToLower) = 0 Then
                    pNodeToSelect = pNodeParent
                    bFoundParent = True
                End If
                pEnumLyrSubtypes = pDefn.LayerSubtypes.GetEnumerator
                While (pEnumLyrSubtypes.MoveNext)
                    pNode = pNodeParent.Nodes.Add(CType(pEnumLyrSubtypes.Current, String))
                    ' Subtypes are matched only under the layer that matched. bFoundParent is
                    ' reset after each layer, so a same-named subtype of another layer is not
                    ' chosen.
                    If bFoundParent = True AndAlso pTargetLayer.TargetLayerSubtype.Length > 0 AndAlso pNode.Text.ToLower.CompareTo(pTargetLayer.TargetLayerSubtype.ToLower) = 0 Then
                        pNodeToSelect = pNode
                    End If
                End While
                bFoundParent = False
            End If
        End While
        ' The resource "none" entry is added once, unless a configured layer already uses that
        ' key.
        If tvwTargetLayer.Nodes.ContainsKey(My.Resources.sNone) = False Then
            pNodeParent = tvwTargetLayer.Nodes.Add(My.Resources.sNone, My.Resources.sNone)
            If pTargetLayer IsNot Nothing AndAlso pTargetLayer.TargetLayer.Length > 0 AndAlso My.Resources.sNone.ToLower.CompareTo(pTargetLayer.TargetLayer.ToLower) = 0 Then
                pNodeToSelect = pNodeParent
            End If
        End If
        ' A current value missing from the list is still added as its own node, with its subtype
        ' as a child, so it stays visible and selected.
        If pNodeToSelect Is Nothing AndAlso pTargetLayer IsNot Nothing AndAlso pTargetLayer.TargetLayer.Length > 0 Then
            pNodeParent = tvwTargetLayer.Nodes.Add(pTargetLayer.TargetLayer)
            If pTargetLayer.TargetLayerSubtype.Length > 0 Then
                pNodeToSelect = pNodeParent.Nodes.Add(pTargetLayer.TargetLayerSubtype)
            Else
                pNodeToSelect = pNodeParent
            End If
        End If
        ' EnsureVisible expands the parent so a selected subtype shows; that expand is no click.
        If (pNodeToSelect IsNot Nothing) Then pNodeToSelect.EnsureVisible()
        ' EnsureVisible can raise BeforeExpand and set the flag; clearing it here keeps the user's
        ' first real click from being ignored.
        mbClickOnPlus = False
        tvwTargetLayer.SelectedNode = pNodeToSelect
        tvwTargetLayer.ResumeLayout()
        tvwTargetLayer.Refresh()

    End Sub

    Public ReadOnly Property SelectedTargetLayer() As TargetLayerItem
        Get
            Return mTargetLayer

        End Get
    End Property

    Private Sub tvwTargetLayer_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwTargetLayer.VisibleChanged
        If tvwTargetLayer.Visible = True AndAlso mTargetLayer Is Nothing Then
            mTargetLayer = New TargetLayerItem
        End If
    End Sub

    Private Sub tvwTargetLayer_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwTargetLayer.BeforeExpand
        mbClickOnPlus = True
    End Sub

    Private Sub tvwTargetLayer_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwTargetLayer.BeforeCollapse
        mbClickOnPlus = True
    End Sub


    Private Sub tvwTargetLayer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwTargetLayer.MouseUp
        ' The release that ends a plus or minus click only clears the flag; no choice is made.
        If mbClickOnPlus Then
            mbClickOnPlus = False
            Return
        End If
        If tvwTargetLayer.SelectedNode Is Nothing Then Return
        If tvwTargetLayer.SelectedNode.Parent Is Nothing Then
            ' A top-level node is a layer with no subtype. A child is a subtype and its parent
            ' gives the layer, so Highway under Roads yields Roads,Highway.
            mTargetLayer.TargetLayer = tvwTargetLayer.SelectedNode.Text
            mTargetLayer.TargetLayerSubtype = ""
        Else
            mTargetLayer.TargetLayerSubtype = tvwTargetLayer.SelectedNode.Text
            mTargetLayer.TargetLayer = tvwTargetLayer.SelectedNode.Parent.Text
        End If
        CloseDropDown()
    End Sub

    Private Sub tvwTargetLayer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwTargetLayer.MouseDown
        If Me.tvwTargetLayer.GetNodeAt(e.X, e.Y) IsNot Nothing Then
            ' Selecting on mouse down lets MouseUp read the node under the cursor.
            tvwTargetLayer.SelectedNode = Me.tvwTargetLayer.GetNodeAt(e.X, e.Y)
        End If
    End Sub

    Private Sub tvwTargetLayer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwTargetLayer.KeyUp
        If e.KeyCode = Keys.Cancel Or e.KeyCode = Keys.Escape Then
            ' This is Nothing when no starting value was given, and the editor then returns
            ' Nothing.
            mTargetLayer = mOrigTargetLayer
            CloseDropDown()
        ElseIf e.KeyCode = Keys.Enter Then
            If tvwTargetLayer.SelectedNode Is Nothing Then Return
            If tvwTargetLayer.SelectedNode.Parent Is Nothing Then
                mTargetLayer.TargetLayer = tvwTargetLayer.SelectedNode.Text
                mTargetLayer.TargetLayerSubtype = ""
            Else
                mTargetLayer.TargetLayerSubtype = tvwTargetLayer.SelectedNode.Text
                mTargetLayer.TargetLayer = tvwTargetLayer.SelectedNode.Parent.Text
            End If
            CloseDropDown()
        End If
    End Sub

    Private Sub CloseDropDown()
        If m_iwfes IsNot Nothing Then
            m_iwfes.CloseDropDown()
        Else
            ' Hosts without an editor service close the control by handling CloseCtrl.
            RaiseEvent CloseCtrl()
        End If
    End Sub


    Private Function IsPossibleTargetLayer(ByVal sLayerType As String) As Boolean
        ' Type names compare case-insensitively; any other layer type is left out of the tree.
        If sLayerType.ToLower.CompareTo("featurelayer") = 0 Then Return True
        If sLayerType.ToLower.CompareTo("annotationlayer") = 0 Then Return True
        If sLayerType.ToLower.CompareTo("coverageannotationlayer") = 0 Then Return True
        If sLayerType.ToLower.CompareTo("dimensionlayer") = 0 Then Return True
        Return False
    End Function

End Class
