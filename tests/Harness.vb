' Lays out a Start Menu in temporary folders and loads frmMain behind the registration check, as frmMain_Load does.
Imports System.IO
Imports System.Reflection
Imports DevComponents.AdvTree
Imports StartMenuManager
Imports W10MPCL

''' <summary>
''' Shared helpers: each test calls LayOut for fresh folders, then LoadForm, and drives the form
''' through Run, Find and Click.
''' </summary>
Module Harness
    ''' <summary>
    ''' Set by each LayOut call: the GUID-named root, then the all-users and current-user Programs
    ''' folders under it.
    ''' </summary>
    Public strRoot, strAU, strCU As String

    ' All users: Tools\{file.lnk (to /bin/sh, with arguments), missing.lnk, dir.lnk (to /usr), site.website, readme.txt},
    ' Empty\ and Windows Accessories\ (both empty); current user: app.lnk.
    Public Sub LayOut(Optional blnEmpty As Boolean = False)
        ' A new GUID per call keeps tests apart; KnownFolder.Folder_ProgramData reads ProgramData,
        ' so the all-users menu lands under au.
        strRoot = Path.Combine(Path.GetTempPath(), "smm" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("ProgramData", Path.Combine(strRoot, "au"))
        ' Points the current user's config folder at cu, where later tests write
        ' W10MPCL\Settings.ini.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(strRoot, "cu"))
        strAU = Directory.CreateDirectory(Path.Combine(strRoot, "au", "Microsoft", "Windows", "Start Menu", "Programs")).FullName
        strCU = Directory.CreateDirectory(Path.Combine(strRoot, "cu", "Microsoft", "Windows", "Start Menu", "Programs")).FullName
        ' With blnEmpty both Programs folders exist but hold nothing, so the form has no items at
        ' all.
        If blnEmpty Then Return
        Dim strFixtures = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fixtures")
        Dim strTools = Directory.CreateDirectory(Path.Combine(strAU, "Tools")).FullName
        For Each strName As String In {"file.lnk", "missing.lnk", "dir.lnk"}
            File.Copy(Path.Combine(strFixtures, strName), Path.Combine(strTools, strName))
        Next
        File.WriteAllText(Path.Combine(strTools, "site.website"), "[InternetShortcut]" & vbLf & "URL=https://example.invalid/")
        ' readme.txt is not listed by the form: the tests expect only dir, file, missing and site
        ' under Tools.
        File.WriteAllText(Path.Combine(strTools, "readme.txt"), "")
        Directory.CreateDirectory(Path.Combine(strAU, "Empty"))
        Directory.CreateDirectory(Path.Combine(strAU, "Windows Accessories"))
        File.Copy(Path.Combine(strFixtures, "file.lnk"), Path.Combine(strCU, "app.lnk"))
    End Sub

    Public Function LoadForm() As frmMain
        Dim f As New frmMain
        Run(f, "SetDPIScale")
        f.chFilePath.Visible = False : f.chTargetPath.Visible = False : f.chArg.Visible = False
        ' Rename, Launch and Open folder need a selected node; Remove is left out, as it acts on
        ' checks.
        Dim cDevCtxMenu As New CreateDevContextMenu(f.atStartMenuManager, f.ipStartMenu, Nothing, {f.biRename, f.biLaunch, f.biOpenFolder})
        cDevCtxMenu.ContextMenuFromItemPanelForAdvTreeNode()
        Run(f, "GetItems")
        Return f
    End Function

    ''' <summary>
    ''' GetMethod throws when the name is overloaded and yields Nothing when absent, which then
    ''' fails at Invoke.
    ''' </summary>
    Public Function Run(obj As Object, strMethod As String, ParamArray args() As Object) As Object
        Return obj.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(obj, args)
    End Function

    Public Function AllNodes(nc As NodeCollection) As List(Of Node)
        Dim lNodes As New List(Of Node)
        For Each n As Node In nc
            lNodes.Add(n) : lNodes.AddRange(AllNodes(n.Nodes))
        Next
        Return lNodes
    End Function

    ''' <summary>
    ''' The first node with exactly this text, or Nothing; the layout's names are unique.
    ''' </summary>
    Public Function Find(f As frmMain, strName As String) As Node
        Return AllNodes(f.atStartMenuManager.Nodes).FirstOrDefault(Function(n) n.Text = strName)
    End Function

    ' Presses a mouse button dx pixels into the node's first cell, whose first 18 px hold the checkbox.
    Public Sub Click(f As frmMain, n As Node, dx As Integer, Optional mb As MouseButtons = MouseButtons.Left)
        Dim rCell = n.Cells(0).Bounds
        ' The press lands 2 px below the cell's top, with no MouseUp: dx 5 hits the checkbox, 30
        ' to 60 the text.
        Run(f.atStartMenuManager, "OnMouseDown", New MouseEventArgs(mb, 1, rCell.X + dx, rCell.Y + 2, 0))
    End Sub
End Module
