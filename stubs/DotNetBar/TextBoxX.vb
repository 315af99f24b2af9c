' Stand-in for DotNetBar's TextBoxX (DevComponents.DotNetBar.Controls): a TextBox with a watermark and a custom
' button at its right edge.
Namespace DotNetBar.Controls
    Public Class TextBoxX
        Inherits TextBox
        Private WithEvents lblWatermark As New Label With {.Dock = DockStyle.Fill, .ForeColor = Color.Gray}
        Public ReadOnly Property ButtonCustom As New CustomButton With {.Dock = DockStyle.Right, .Width = 22}
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
        ''' <summary>
        ''' Only stored: Enter still beeps in this single-line box, unlike DotNetBar's TextBoxX,
        ''' which suppresses that beep when this is set.
        ''' </summary>
        Public Property PreventEnterBeep As Boolean
        Public Event ButtonCustomClick As EventHandler

        Public Sub New()
            Controls.Add(lblWatermark) : Controls.Add(ButtonCustom)
            AddHandler ButtonCustom.Click, Sub(sender, e) RaiseEvent ButtonCustomClick(Me, e)
        End Sub

        Public Property WatermarkText As String
            Get
                Return lblWatermark.Text
            End Get
            Set(value As String)
                lblWatermark.Text = value
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            lblWatermark.Visible = (Text = "")
            MyBase.OnTextChanged(e)
        End Sub

        Private Sub lblWatermark_Click(sender As Object, e As EventArgs) Handles lblWatermark.Click
            Focus()
        End Sub
    End Class

    Public Class CustomButton
        Inherits Button

        Public Property Symbol As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Property SymbolColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
    End Class
End Namespace
