' Stand-in for DotNetBar (DevComponents.DotNetBar): styles, DPI scaling and the enums that the designer names.
Namespace DotNetBar
    Public Enum eBarType
        StatusBar
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eOrientation
        Vertical
    End Enum

    Public Enum eButtonStyle
        ImageAndText
    End Enum

    Public Enum eItemAlignment
        Center
    End Enum

    Public Enum eMenuVisibility
        VisibleAlways
    End Enum

    Public Class ElementStyle
        Public Property Name As String
        Public Property [Class] As String
        Public Property CornerType As eCornerType
        Public Property TextColor As Color = SystemColors.WindowText
    End Class

    Public Class Dpi
        Private Shared sfFactor As New SizeF(1, 1)
        Public Shared Property AutoScaleImages As Boolean = True

        ''' <summary>
        ''' The factor is only stored: nothing in this stub scales by it, unlike DotNetBar's Dpi.
        ''' </summary>
        Public Shared Sub SetScaling(factor As SizeF)
            sfFactor = factor
        End Sub
    End Class
End Namespace
