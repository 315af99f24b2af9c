' Stand-in for DotNetBar (DevComponents.DotNetBar): the button panel, the status bar and their items, shown as
' plain Windows Forms controls laid out top to bottom.
Imports System.ComponentModel

Namespace DotNetBar
    Public Class BaseItem
        Inherits Component
        Friend Host As Control
        Public Property Name As String
        Public Property BeginGroup As Boolean
        Public Property Stretch As Boolean

        Public Property Text As String
            Get
                Return Host.Text
            End Get
            Set(ByVal value As String)
                Host.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Host.Enabled
            End Get
            Set(ByVal value As Boolean)
                Host.Enabled = value
            End Set
        End Property
    End Class

    Public Class LabelItem
        Inherits BaseItem

        Public Sub New()
            Host = New Label With {.AutoSize = True}
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem
        Private WithEvents btnHost As New Button With {.TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleLeft, .TextImageRelation = TextImageRelation.ImageBeforeText}
        Public Event Click As EventHandler
        Public Property ButtonStyle As eButtonStyle

        Public Sub New()
            Host = btnHost
        End Sub

        Public Property Image As Image
            Get
                Return btnHost.Image
            End Get
            Set(ByVal value As Image)
                btnHost.Image = value
            End Set
        End Property

        Public Sub RaiseClick() Handles btnHost.Click
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class CheckBoxItem
        Inherits BaseItem
        Private WithEvents chkHost As New CheckBox
        Public Event CheckedChanged(ByVal sender As Object, ByVal e As CheckBoxChangeEventArgs)

        Public Sub New()
            Host = chkHost
        End Sub

        Public Property Checked As Boolean
            Get
                Return chkHost.Checked
            End Get
            Set(ByVal value As Boolean)
                chkHost.Checked = value
            End Set
        End Property

        Private Sub chkHost_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkHost.CheckedChanged
            RaiseEvent CheckedChanged(Me, New CheckBoxChangeEventArgs)
        End Sub
    End Class

    Public Class CheckBoxChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class ControlContainerItem
        Inherits BaseItem
        Public Property AllowItemResize As Boolean
        Public Property ItemAlignment As eItemAlignment
        Public Property MenuVisibility As eMenuVisibility

        Public Property Control As Windows.Forms.Control
            Get
                Return Host
            End Get
            Set(ByVal value As Windows.Forms.Control)
                Host = value
            End Set
        End Property
    End Class

    Public Class ItemPanel
        Inherits Panel
        Public ReadOnly Property Items As New List(Of BaseItem)
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ItemSpacing As Integer = 4
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property DragDropSupport As Boolean
        Public Property LayoutOrientation As eOrientation
        Public Property LicenseKey As String
        Public Property ReserveLeftSpace As Boolean

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            Dim y As Integer = ItemSpacing
            For Each biNext As BaseItem In Items
                If biNext.Host Is Nothing Then Continue For
                If biNext.Host.Parent IsNot Me Then Controls.Add(biNext.Host)
                If biNext.BeginGroup Then y += ItemSpacing * 2
                biNext.Host.SetBounds(ItemSpacing * 2, y, Width - ItemSpacing * 4, biNext.Host.Height)
                y += biNext.Host.Height + ItemSpacing
            Next
            MyBase.OnLayout(levent)
        End Sub
    End Class

    Public Class Bar
        Inherits ItemPanel
        Implements ISupportInitialize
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
