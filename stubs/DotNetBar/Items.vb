' Stand-in for DotNetBar (DevComponents.DotNetBar): the button panel, the status bar and their items, as plain
' Windows Forms controls laid out top to bottom.
Imports System.ComponentModel

Namespace DotNetBar
    ' What a panel or bar holds: a control, or a ControlContainerItem that hosts one.
    Public Interface BaseItem
    End Interface

    Public Class LabelItem
        Inherits Label
        Implements BaseItem
        Public Property Stretch As Boolean
    End Class

    Public Class ButtonItem
        Inherits Button
        Implements BaseItem
        Public Property BeginGroup As Boolean
        Public Property ButtonStyle As eButtonStyle

        Public Sub New()
            TextAlign = ContentAlignment.MiddleLeft : ImageAlign = ContentAlignment.MiddleLeft : TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    Public Class CheckBoxItem
        Inherits CheckBox
        Implements BaseItem
        Public Property BeginGroup As Boolean
        Public Shadows Event CheckedChanged(sender As Object, e As CheckBoxChangeEventArgs)

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent CheckedChanged(Me, New CheckBoxChangeEventArgs)
        End Sub
    End Class

    Public Class CheckBoxChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class ControlContainerItem
        Inherits Component
        Implements BaseItem
        Public Property Name As String
        Public Property AllowItemResize As Boolean
        Public Property ItemAlignment As eItemAlignment
        Public Property MenuVisibility As eMenuVisibility
        Public Property Control As Windows.Forms.Control
    End Class

    Public Class ItemPanel
        Inherits Panel
        Public ReadOnly Property Items As New List(Of BaseItem)
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ItemSpacing As Integer = 4
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property DragDropSupport As Boolean
        ''' <summary>
        ''' Only stored, like BeginGroup and DragDropSupport: items always stack top to bottom at
        ''' full width with no group separators, unlike DotNetBar's ItemPanel, which can lay them
        ''' out horizontally.
        ''' </summary>
        Public Property LayoutOrientation As eOrientation
        Public Property LicenseKey As String
        Public Property ReserveLeftSpace As Boolean

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            Dim y As Integer = ItemSpacing
            For Each biNext As BaseItem In Items
                Dim ctl As Control = If(TryCast(biNext, Control), CType(biNext, ControlContainerItem).Control)
                If ctl.Parent IsNot Me Then Controls.Add(ctl)
                ctl.SetBounds(ItemSpacing * 2, y, Width - ItemSpacing * 4, ctl.Height)
                y += ctl.Height + ItemSpacing
            Next
            MyBase.OnLayout(levent)
        End Sub
    End Class

    Public Class Bar
        Inherits ItemPanel
        Implements ISupportInitialize
        ''' <summary>
        ''' Only stored: a status bar here still stacks its items top to bottom, unlike DotNetBar's
        ''' Bar, which lays them side by side.
        ''' </summary>
        Public Property BarType As eBarType
        Public Property IsMaximized As Boolean
        Public Property Stretch As Boolean
        Public Property Style As eDotNetBarStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
