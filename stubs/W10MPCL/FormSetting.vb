' Stand-in for W10MPCL's settings: the window's size, place and state and the font size, kept in one INI file in
' the user's application data folder, and the INI reader and writer behind it.
Imports System.Globalization
Imports System.IO

Public Class FormSetting
    Friend Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "W10MPCL", "Settings.ini")
        End Get
    End Property

    ''' <summary>Restores the bounds and state saved under strKey, if any.</summary>
    Public Shared Sub SetWindowStatus(frm As Form, strKey As String)
        Dim strBounds() As String = MyClsAccessINI.INIRead(SettingsFile, strKey, "Bounds").Split(","c)
        If strBounds.Length = 4 Then
            frm.StartPosition = FormStartPosition.Manual
            frm.Bounds = New Rectangle(CInt(strBounds(0)), CInt(strBounds(1)), CInt(strBounds(2)), CInt(strBounds(3)))
        End If
        Dim strState As String = MyClsAccessINI.INIRead(SettingsFile, strKey, "State")
        If strState <> "" Then frm.WindowState = [Enum].Parse(GetType(FormWindowState), strState)
    End Sub

    ''' <summary>Saves the state, and the bounds while the window is neither maximized nor minimized.</summary>
    Public Shared Sub WriteWindowStatus(frm As Form, strKey As String)
        If frm.WindowState = FormWindowState.Minimized Then Return
        If frm.WindowState = FormWindowState.Normal Then MyClsAccessINI.INIWrite(SettingsFile, strKey, "Bounds", String.Join(",", frm.Left, frm.Top, frm.Width, frm.Height))
        MyClsAccessINI.INIWrite(SettingsFile, strKey, "State", frm.WindowState.ToString)
    End Sub

    ''' <summary>Applies [Settings] FontSize to the form and all its controls; without it the designer's sizes stay.</summary>
    Public Shared Sub SetFormAllControlsFontSize(frm As Form)
        Dim strSize As String = MyClsAccessINI.INIRead(SettingsFile, "Settings", "FontSize")
        If strSize <> "" Then SetFontSize(frm, Single.Parse(strSize, CultureInfo.InvariantCulture))
    End Sub

    Private Shared Sub SetFontSize(ctl As Control, sngSize As Single)
        ctl.Font = New Font(ctl.Font.FontFamily, sngSize, ctl.Font.Style)
        For Each ctlChild As Control In ctl.Controls
            SetFontSize(ctlChild, sngSize)
        Next
    End Sub
End Class

Public Class MyClsAccessINI
    ''' <summary>The value of strKey in [strSection], or "" when the file, section or key is missing.</summary>
    Public Shared Function INIRead(strFile As String, strSection As String, strKey As String) As String
        If Not File.Exists(strFile) Then Return ""
        Dim strLines() As String = File.ReadAllLines(strFile)
        Dim iLine As Integer = FindKey(strLines, strSection, strKey)
        Return If(iLine < 0 OrElse iLine = strLines.Length OrElse strLines(iLine).Trim.StartsWith("["), "", strLines(iLine).Substring(strLines(iLine).IndexOf("="c) + 1).Trim)
    End Function

    Public Shared Sub INIWrite(strFile As String, strSection As String, strKey As String, strValue As String)
        Dim lLines As New List(Of String)(If(File.Exists(strFile), File.ReadAllLines(strFile), {}))
        Dim iLine As Integer = FindKey(lLines.ToArray, strSection, strKey)
        If iLine < 0 Then lLines.Add("[" & strSection & "]") : iLine = lLines.Count
        If iLine < lLines.Count AndAlso Not lLines(iLine).Trim.StartsWith("[") Then lLines(iLine) = strKey & "=" & strValue Else lLines.Insert(iLine, strKey & "=" & strValue)
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        File.WriteAllLines(strFile, lLines)
    End Sub

    ' The line of the key in the section; where the key is missing, the line after the section's last (the next
    ' section's header or the end); -1 when the section is missing.
    Private Shared Function FindKey(strLines() As String, strSection As String, strKey As String) As Integer
        Dim iSection As Integer = Array.FindIndex(strLines, Function(s) s.Trim.Equals("[" & strSection & "]", StringComparison.OrdinalIgnoreCase))
        If iSection < 0 Then Return -1
        For iLine As Integer = iSection + 1 To strLines.Length - 1
            Dim strLine As String = strLines(iLine).Trim
            If strLine.StartsWith("[") OrElse (strLine.Contains("=") AndAlso strLine.Split("="c)(0).Trim.Equals(strKey, StringComparison.OrdinalIgnoreCase)) Then Return iLine
        Next
        Return strLines.Length
    End Function
End Class
