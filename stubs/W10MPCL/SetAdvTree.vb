' Stand-in for W10MPCL's AdvTree helpers: node styles, checked counts, search and the right-click menu.
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Public Class SetAdvTree
    ''' <summary>On unless [Settings] AdvTreeExpandSubNodeByOneClick=0 in the settings file.</summary>
    Public Shared ReadOnly Property AdvTreeExpandSubNodeByOneClick As Boolean
        Get
            Return MyClsAccessINI.INIRead(FormSetting.SettingsFile, "Settings", "AdvTreeExpandSubNodeByOneClick") <> "0"
        End Get
    End Property

    Public Shared Sub SetNodeAsCriticalElementStyle(n As Node)
        n.Style = New ElementStyle With {.TextColor = Color.Red}
    End Sub

    ''' <summary>Counts the checked nodes whose checkbox shows, at every level.</summary>
    Public Shared Function GetCheckedVisibleNodeCount(nc As NodeCollection) As Integer
        Dim iCount As Integer
        For Each n As Node In nc
            If n.Checked AndAlso n.CheckBoxVisible Then iCount += 1
            iCount += GetCheckedVisibleNodeCount(n.Nodes)
        Next
        Return iCount
    End Function

    ''' <summary>Selects the next node after the last match whose given cells hold the box's text, in any case,
    ''' starting again from the top after the last one. The last four values are taken as callers pass them; this
    ''' stand-in has no use for them.</summary>
    Public Shared Sub SearchAdvTree(tree As AdvTree, tbx As TextBoxX, bColumns() As Byte, blnShowFound As Boolean, objUnused1 As Object, objUnused2 As Object, iUnused1 As Integer, iUnused2 As Integer)
        Dim lAll As New List(Of Node)
        AddAll(tree.Nodes, lAll)
        ' The box's Tag keeps the last match; ResetSearch clears it.
        Dim iStart As Integer = lAll.IndexOf(tbx.Tag) + 1
        For i As Integer = 0 To lAll.Count - 1
            Dim n As Node = lAll((iStart + i) Mod lAll.Count)
            If bColumns.Any(Function(c) n.Cells(c).Text.IndexOf(tbx.Text, StringComparison.OrdinalIgnoreCase) >= 0) Then
                tbx.Tag = n : tree.SelectedNode = n
                If blnShowFound Then n.EnsureVisible()
                Return
            End If
        Next
    End Sub

    Private Shared Sub AddAll(nc As NodeCollection, lAll As List(Of Node))
        For Each n As Node In nc
            lAll.Add(n) : AddAll(n.Nodes, lAll)
        Next
    End Sub

    Public Shared Sub ResetSearch(tbx As TextBoxX)
        tbx.Tag = Nothing
    End Sub
End Class

Public Class CreateDevContextMenu
    Private ReadOnly tree As AdvTree
    Private ReadOnly panel As ItemPanel
    Private ReadOnly biNeedNode() As ButtonItem

    ''' <summary>biItemsCheck: the buttons that act on the selected node, offered only while one is selected.</summary>
    Public Sub New(tree As AdvTree, panel As ItemPanel, objUnused As Object, biItemsCheck() As ButtonItem)
        Me.tree = tree : Me.panel = panel : biNeedNode = biItemsCheck
    End Sub

    ''' <summary>Gives the tree a right-click menu of the panel's buttons, with their text and current enabled
    ''' state; choosing one raises that button's Click. The tree selects the node under a right-click.</summary>
    Public Sub ContextMenuFromItemPanelForAdvTreeNode()
        Dim cms As New ContextMenuStrip
        AddHandler cms.Opening, Sub(sender, e)
                                    cms.Items.Clear()
                                    For Each bi As ButtonItem In panel.Items.OfType(Of ButtonItem)()
                                        Dim biItem As ButtonItem = bi
                                        cms.Items.Add(bi.Text, bi.Image, Sub() biItem.RaiseClick()).Enabled = bi.Enabled AndAlso (tree.SelectedNode IsNot Nothing OrElse Not biNeedNode.Contains(bi))
                                    Next
                                End Sub
        tree.ContextMenuStrip = cms
    End Sub
End Class
