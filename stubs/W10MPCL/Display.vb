' Stand-in for W10MPCL's icons and DPI scaling. The art is missing, so icons are blank placeholders.
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar

Public Class MyClsIcon
    Public Enum IconSize
        Small = 16
    End Enum

    Public Shared Function GetImageFromMyDLLByDPI(iIndex As Integer, iSize As Integer) As Image
        Dim iScaled As Integer = CInt(iSize * DPI.GetDPIScale)
        Return New Bitmap(iScaled, iScaled)
    End Function

    Public Shared Function GetFileFolderDefaultIcon(strPath As String, isSize As IconSize) As Icon
        Return Icon.FromHandle(New Bitmap(isSize, isSize).GetHicon())
    End Function
End Class

Public Class DPI
    ''' <summary>The screen's dpi over 96.</summary>
    Public Shared Function GetDPIScale() As Single
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return g.DpiX / 96
        End Using
    End Function

    Public Shared Sub SetAdvTreeColumnWidth(tree As AdvTree)
        For Each ch As ColumnHeader In tree.Columns
            ch.Width.Absolute = CInt(ch.Width.Absolute * GetDPIScale())
        Next
    End Sub

    Public Shared Sub SetAdvTreeNodeSpacing(tree As AdvTree)
        tree.NodeSpacing = CInt(tree.NodeSpacing * GetDPIScale())
    End Sub

    Public Shared Sub SetItemPanelSpacing(panel As ItemPanel, blnHorizontal As Boolean)
        panel.ItemSpacing = CInt(panel.ItemSpacing * GetDPIScale())
    End Sub

    ''' <summary>A row is as tall as its node's image: scales the image to the DPI.</summary>
    Public Shared Sub SetAdvTreeNodeHeight(n As Node)
        Dim iSize As Integer = CInt(16 * GetDPIScale())
        If n.Image IsNot Nothing AndAlso n.Image.Height <> iSize Then n.Image = New Bitmap(n.Image, iSize, iSize)
    End Sub
End Class
