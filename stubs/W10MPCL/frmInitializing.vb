' Stand-in for W10MPCL's frmInitializing: the small "please wait" window shown while a list is built.
Public Class frmInitializing
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow : ControlBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen : ClientSize = New Size(240, 60)
        Controls.Add(New Label With {.Text = "Please wait...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
