' Stand-in for W10MPCL's file helpers: shortcut reading, display names and permanent deletion.
Imports System.IO
Imports System.Text

Public Class ShellShortcut
    Public ReadOnly Property Path As String = ""
    Public ReadOnly Property Arguments As String = ""

    ''' <summary>Reads the target and arguments from the .lnk file's own bytes (the binary shell link format): the
    ''' link info's local base path and common path suffix, and the string data's command line arguments.</summary>
    Public Sub New(strLinkFile As String)
        Dim b() As Byte = File.ReadAllBytes(strLinkFile)
        Dim iFlags As Integer = BitConverter.ToInt32(b, &H14)
        Dim i As Integer = &H4C
        If (iFlags And 1) <> 0 Then i += 2 + BitConverter.ToUInt16(b, i)
        If (iFlags And 2) <> 0 Then
            If (BitConverter.ToInt32(b, i + 8) And 1) <> 0 Then _Path = AnsiString(b, i + BitConverter.ToInt32(b, i + 16)) & AnsiString(b, i + BitConverter.ToInt32(b, i + 24))
            i += BitConverter.ToInt32(b, i)
        End If
        ' The strings that may stand before the arguments: name, relative path, working folder.
        Dim blnUnicode As Boolean = (iFlags And &H80) <> 0
        For Each iFlag As Integer In {4, 8, &H10, &H20}
            If (iFlags And iFlag) = 0 Then Continue For
            Dim iBytes As Integer = BitConverter.ToUInt16(b, i) * If(blnUnicode, 2, 1)
            If iFlag = &H20 Then _Arguments = If(blnUnicode, Encoding.Unicode, Encoding.Default).GetString(b, i + 2, iBytes)
            i += 2 + iBytes
        Next
    End Sub

    Private Shared Function AnsiString(b() As Byte, iStart As Integer) As String
        Return Encoding.Default.GetString(b, iStart, Array.IndexOf(b, CByte(0), iStart) - iStart)
    End Function
End Class

Public Class Shortcut
    Public Shared Function GetShortcutDisplayName(strPath As String, blnWithExtension As Boolean) As String
        Return If(blnWithExtension, Path.GetFileName(strPath), Path.GetFileNameWithoutExtension(strPath))
    End Function
End Class

Public Class FileDirectoryInfo
    Public Shared Function GetFileFolderDisplayName(strPath As String) As String
        Return Path.GetFileName(strPath)
    End Function

    Public Shared Function IsFolderNoFile(strPath As String) As Boolean
        Return Directory.Exists(strPath)
    End Function
End Class

Public Class FileOperate
    ''' <summary>Deletes a file, or a folder with all it holds, permanently (there is no shell here to show
    ''' progress, so blnShowUI changes nothing).</summary>
    Public Shared Sub ShellDirectDelete(strPath As String, blnShowUI As Boolean)
        If Directory.Exists(strPath) Then Directory.Delete(strPath, True) Else File.Delete(strPath)
    End Sub
End Class
