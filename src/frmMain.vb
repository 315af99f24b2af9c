' Builds a Windows Forms window that lists the shortcuts and folders of the all-users and
' current-user Start Menu Programs folders in one tree, flags shortcuts whose target is missing
' and folders that are empty on disk, and lets the user rename, launch, open, find or permanently
' delete entries. GetItems rebuilds the tree by calling GetAllItems recursively, and every later
' action reads paths back from the node cells. The cell layout is shared by all methods: Cells(1)
' holds the full path on disk, Cells(2) the target, Cells(3) the arguments, Cells(4) the user
' group and Cells(5) the availability mark. In select mode a clicked shortcut is written to a
' temporary file and the form closes instead of offering editing.
Imports System.IO
Imports DevComponents.DotNetBar
Imports DevComponents.AdvTree
Imports W10MPCL

Public Class frmMain
    ''' <summary>
    ''' Stays False while the tree is being rebuilt, so the selection, check, click and
    ''' window-position handlers do nothing against a half-filled tree.
    ''' </summary>
    Dim initFinished As Boolean
    ''' <summary>
    ''' Filled by GetAllCheckedPaths and emptied again in biRemove_Click after each delete pass.
    ''' </summary>
    Private alDeletedPaths As New ArrayList
    ''' <summary>
    ''' In select mode the chosen shortcut is written to this file as "name|target|arguments" before
    ''' the form closes.
    ''' </summary>
    Private tempInfoFile As String = PublicVariablesForAll.TempFileForAppsPassParameter
    Private cuStartMenuPrograms As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\Windows\Start Menu\Programs"
    Private auStartMenuPrograms As String = KnownFolder.Folder_ProgramData & "\Microsoft\Windows\Start Menu\Programs"

    Private strUnknown As String = "Unknown"
    Private strDeleteConfirm As String = "Are you sure you want to delete the selected item(s)? These items will be deleted permanently."
    Private strTotal As String = "Total:"
    Private strAllUsersPrograms As String = "All Users Start Menu Programs"
    Private strCurrentUserPrograms As String = "Current User Start Menu Programs"


    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
        ' This is the first event where we can add our own scaling.
        ' Do not call ApplyScaling here since we can have auto scaling still enabled
        ' SetScaling will let us know what factor is being applied to the form and controls
        DevComponents.DotNetBar.Dpi.SetScaling(factor)

        ' Setting AutoScaleImages to false will make sure that ScaleControls event will not try to scale images
        DevComponents.DotNetBar.Dpi.AutoScaleImages = False

        MyBase.ScaleControl(factor, specified)
    End Sub

    ''' <summary>
    ''' MultiLanguage must run before the title is built, because it can replace appTitle, and
    ''' before GetItems, because the localized strings are written into node cells.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MultiLanguage()
        Me.Text = appTitle & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

        ' If any of the three checks fails, End terminates the process before any UI is built.
        If Not DetectWindowsVersion.WindowsVersionOK() OrElse W10MPCL.InstanceRunning.InstanceRunning() OrElse Not RegisterPWDOK.RegisteredAndPasswordOK(Me) Then End

        SetDPIScale()

        ' These columns stay hidden, but their cells still carry the path, target and arguments
        ' that the other methods read.
        chFilePath.Visible = False : chTargetPath.Visible = False : chArg.Visible = False

        Dim biItemsCheck() As ButtonItem = {biRename, biLaunch, biOpenFolder}
        Dim cDevCtxMenu As New CreateDevContextMenu(atStartMenuManager, ipStartMenu, Nothing, biItemsCheck)
        cDevCtxMenu.ContextMenuFromItemPanelForAdvTreeNode()

        GetItems()
        Me.Opacity = 100
    End Sub

    Private Sub GetItems()
        ' The flag is cleared first and set again only at the end, so events raised by Clear and
        ' by node creation are ignored.
        initFinished = False
        Dim WaitingForm As Form = New frmInitializing()
        ' DoEvents lets the waiting form paint before the long recursive scan blocks the UI
        ' thread.
        WaitingForm.Show(Me) : Application.DoEvents()

        cbiExpandAll.Checked = False

        atStartMenuManager.Nodes.Clear()

        ' The all-users folder is scanned first, so its entries come before the current-user
        ' entries at the top level of the tree.
        GetAllItems(auStartMenuPrograms, atStartMenuManager.Nodes, True, strAllUsersPrograms)
        GetAllItems(cuStartMenuPrograms, atStartMenuManager.Nodes, True, strCurrentUserPrograms)

        ' The total counts only shortcut nodes; folders add nothing themselves.
        liStatus.Text = strTotal & " " & GetItemCounts(atStartMenuManager.Nodes)

        ' Select mode shows the tree fully expanded, so a shortcut can be picked without opening
        ' folders.
        If isSelectMode Then cbiExpandAll.Checked = True
        SetControlStatus()

        WaitingForm.Close()
        initFinished = True
    End Sub

    Private Sub MultiLanguage()
        ' English is the default text of the controls and fields, so nothing has to be replaced
        ' for it.
        If W10MPCL.MultiLanguage.CurrentLanguage = W10MPCL.MultiLanguage.LanguageType.en_US.ToString Then Return

        appTitle = W10MPCL.MultiLanguage.AssemblyTitleUpdateLangText(2661) ' 2661 SMM: Start Menu Manager
        W10MPCL.MultiLanguage.ComponentUpdateLangText(chName, 6) ' 6 Name
        W10MPCL.MultiLanguage.ComponentUpdateLangText(chUser, 52) ' 52 User
        W10MPCL.MultiLanguage.ComponentUpdateLangText(chAvailable, 85) ' 85 Available
        W10MPCL.MultiLanguage.ComponentUpdateLangText(biRename, 42) ' 42 Rename
        W10MPCL.MultiLanguage.ComponentUpdateLangText(biRemove, 45) ' 45 Remove
        W10MPCL.MultiLanguage.ComponentUpdateLangText(biLaunch, 823) ' 823 Launch
        W10MPCL.MultiLanguage.ComponentUpdateLangText(biOpenFolder, 183) ' 183 Open folder
        W10MPCL.MultiLanguage.ComponentUpdateLangText(cbiExpandAll, 917) ' 917 Expand all
        W10MPCL.MultiLanguage.TextBoxXWatermarkUpdateLangText(tbxFind, 870) ' 870 Find...

        W10MPCL.MultiLanguage.StringUpdateLangText(strUnknown, 94) ' 94 Unknown
        W10MPCL.MultiLanguage.StringUpdateLangText(strDeleteConfirm, 1702) ' 1702 Are you sure you want to delete the selected item(s)? These items will be deleted permanently.
        W10MPCL.MultiLanguage.StringUpdateLangText(strTotal, 24) ' 24 Total
        W10MPCL.MultiLanguage.StringUpdateLangText(strAllUsersPrograms, 112) ' 112 All Users Start Menu Programs
        W10MPCL.MultiLanguage.StringUpdateLangText(strCurrentUserPrograms, 111) ' 111 Current User Start Menu Programs
    End Sub

    Private Sub SetDPIScale()
        FormSetting.SetFormAllControlsFontSize(Me)
        FormSetting.SetWindowStatus(Me, configKeyName)

        ' A base size of 16 is passed to GetImageFromMyDLLByDPI, which is named for picking the
        ' image by DPI.
        Dim iconSize As Integer = 16

        biRename.Image = MyClsIcon.GetImageFromMyDLLByDPI(20, iconSize)
        biRemove.Image = MyClsIcon.GetImageFromMyDLLByDPI(1, iconSize)
        biLaunch.Image = MyClsIcon.GetImageFromMyDLLByDPI(12, iconSize)
        biOpenFolder.Image = MyClsIcon.GetImageFromMyDLLByDPI(4, iconSize)

        W10MPCL.DPI.SetAdvTreeColumnWidth(atStartMenuManager)
        W10MPCL.DPI.SetAdvTreeNodeSpacing(atStartMenuManager)
        W10MPCL.DPI.SetItemPanelSpacing(ipStartMenu, False)
    End Sub

    ''' <summary>
    ''' Each folder becomes a node whose children are filled by a recursive call into objNode.Nodes;
    ''' only .lnk and .website files become item nodes and all other files are skipped. A file that
    ''' cannot be read is skipped by the inner Try, and a folder that cannot be listed ends the loop
    ''' for that folder by the outer Try.
    ''' </summary>
    Private Sub GetAllItems(ByVal LnkDirectory As String, ByVal nc As DevComponents.AdvTree.NodeCollection, ByVal Recursion As Boolean, ByVal UserType As String)
        Try
            Dim di As New DirectoryInfo(LnkDirectory)
            Dim files() As System.IO.FileSystemInfo = di.GetFileSystemInfos
            For Each fNext As System.IO.FileSystemInfo In files
                If TypeOf fNext Is System.IO.DirectoryInfo Then
                    If Recursion Then
                        Dim objNode As New DevComponents.AdvTree.Node(FileDirectoryInfo.GetFileFolderDisplayName(fNext.FullName))
                        objNode.Cells.Add(New DevComponents.AdvTree.Cell(fNext.FullName))
                        ' Folder nodes leave target, arguments and availability blank; only the
                        ' user group cell is filled.
                        objNode.Cells.Add(New Cell("")) : objNode.Cells.Add(New Cell("")) : objNode.Cells.Add(New Cell(UserType))
                        objNode.Cells.Add(New Cell(""))

                        objNode.Image = MyClsIcon.GetFileFolderDefaultIcon(fNext.FullName, MyClsIcon.IconSize.Small).ToBitmap
                        objNode.Tag = "Folder"

                        ' Checkboxes are hidden in select mode, so nothing can be marked for
                        ' deletion there.
                        If Not isSelectMode Then objNode.CheckBoxVisible = True
                        W10MPCL.DPI.SetAdvTreeNodeHeight(objNode)
                        nc.Add(objNode)

                        GetAllItems(fNext.FullName, objNode.Nodes, Recursion, UserType)
                    End If
                ElseIf TypeOf fNext Is System.IO.FileInfo Then
                    Try
                        Dim strFileExt As String = Path.GetExtension(fNext.FullName)
                        Dim strPath As String = ""
                        Dim strArguments As String = ""

                        ' The extension is lower-cased, so ".LNK" and ".lnk" are both accepted.
                        If strFileExt.ToLower = ".lnk" OrElse strFileExt.ToLower = ".website" Then
                            Dim objNode As New DevComponents.AdvTree.Node(W10MPCL.Shortcut.GetShortcutDisplayName(fNext.FullName, False))

                            If strFileExt.ToLower = ".lnk" Then
                                Dim objShellShortcut As New ShellShortcut(fNext.FullName)
                                strPath = objShellShortcut.Path
                                strArguments = objShellShortcut.Arguments
                            Else
                                ' A .website file is read as an INI file, and its target is the
                                ' URL value of the InternetShortcut section.
                                strPath = MyClsAccessINI.INIRead(fNext.FullName, "InternetShortcut", "URL")
                            End If

                            objNode.Cells.Add(New DevComponents.AdvTree.Cell(fNext.FullName))
                            objNode.Cells.Add(New DevComponents.AdvTree.Cell(strPath))
                            objNode.Cells.Add(New DevComponents.AdvTree.Cell(strArguments))
                            objNode.Cells.Add(New DevComponents.AdvTree.Cell(UserType))

                            Dim xPathExist As Boolean
                            ' The existence check uses Directory.Exists when IsFolderNoFile
                            ' returns True for the target and File.Exists otherwise.
                            If FileDirectoryInfo.IsFolderNoFile(strPath) Then
                                xPathExist = Directory.Exists(strPath)
                            Else
                                xPathExist = File.Exists(strPath)
                            End If

                            ' A .website target is a URL and an empty target has nothing to test,
                            ' so neither is flagged. For example, a .lnk pointing to a deleted
                            ' program file gets "Unknown", is pre-checked for removal and gets the
                            ' critical style.
                            If strFileExt.ToLower <> ".website" AndAlso strPath <> "" AndAlso xPathExist = False Then
                                objNode.Cells.Add(New Cell(strUnknown))
                                objNode.Checked = True
                                SetAdvTree.SetNodeAsCriticalElementStyle(objNode)
                            Else
                                objNode.Cells.Add(New Cell(""))
                            End If

                            objNode.Image = MyClsIcon.GetFileFolderDefaultIcon(fNext.FullName, MyClsIcon.IconSize.Small).ToBitmap
                            objNode.Tag = "Item"

                            If Not isSelectMode Then objNode.CheckBoxVisible = True
                            W10MPCL.DPI.SetAdvTreeNodeHeight(objNode)
                            nc.Add(objNode)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ' DoEvents keeps the window responsive during long scans, once for each entry.
                Application.DoEvents()
            Next
        Catch ex As Exception
        End Try
        ' This runs at the end of every call, recursive ones included, so the whole tree is
        ' checked again after each folder; the check reads the disk, so a folder whose node is
        ' still being filled is not flagged unless it is empty on disk.
        CheckAllFolders(atStartMenuManager.Nodes)
    End Sub

    Private Sub CheckAllFolders(ByVal nc As DevComponents.AdvTree.NodeCollection)
        For Each nf As DevComponents.AdvTree.Node In nc
            If Convert.ToString(nf.Tag) = "Folder" Then
                ' Cells(1) holds the full folder path, so GetFileName yields the folder's own name
                ' for the match.
                Select Case Path.GetFileName(nf.Cells(1).Text).ToLower
                    ' These folders are never flagged, and their subfolders are not checked
                    ' either, because the empty Case does not recurse.
                    Case "programs", "windows powershell", "windows accessories"
                    Case Else
                        ' A folder is flagged only when it holds nothing on disk, so files that are
                        ' not listed, and a folder that cannot be read, are not removed.
                        Dim blnEmpty As Boolean = False
                        Try : blnEmpty = Not nf.HasChildNodes AndAlso Directory.GetFileSystemEntries(nf.Cells(1).Text).Length = 0 : Catch : End Try
                        If blnEmpty Then
                            ' strUnknown is written here and compared in SetControlStatus. MultiLanguage
                            ' runs before GetItems, so both sides see the same localized text.
                            nf.Cells(5).Text = strUnknown
                            nf.Checked = True
                            SetAdvTree.SetNodeAsCriticalElementStyle(nf)
                        Else
                            CheckAllFolders(nf.Nodes)
                        End If
                End Select
            End If
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Folder nodes add only the count of their descendants, so an empty folder contributes zero.
    ''' For example, a folder with two shortcuts plus one top-level shortcut gives 3.
    ''' </summary>
    Private Function GetItemCounts(ByVal objNC As DevComponents.AdvTree.NodeCollection) As Integer
        Dim IntCount As Integer
        For Each nf As DevComponents.AdvTree.Node In objNC
            If Convert.ToString(nf.Tag) = "Item" Then
                IntCount += 1
            ElseIf nf.HasChildNodes Then 'Recursion here
                IntCount += GetItemCounts(nf.Nodes)
            End If
            Application.DoEvents()
        Next
        Return IntCount
    End Function

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Columns are auto-sized only when the window is maximized and the tree holds data; other
        ' resizes keep the current widths.
        If initFinished AndAlso atStartMenuManager.Nodes.Count > 0 AndAlso WindowState = FormWindowState.Maximized Then
            For Each ch As DevComponents.AdvTree.ColumnHeader In atStartMenuManager.Columns
                If ch.Visible Then
                    ch.AutoSize()
                End If
            Next
        End If
    End Sub

    Private Sub frmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged, Me.LocationChanged
        ' Writing is skipped until loading finishes, so the size and position restored in
        ' SetDPIScale are not saved back while the form is still opening.
        If initFinished Then FormSetting.WriteWindowStatus(Me, configKeyName)
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Application.Exit followed by End ends the whole process when this window closes,
        ' including after a select-mode pick.
        Application.Exit() : Application.DoEvents() : End
    End Sub

    Private Sub biRename_Click(sender As Object, e As EventArgs) Handles biRename.Click
        ' This starts in-place editing of the node text; the actual rename on disk happens in
        ' AfterCellEditComplete.
        atStartMenuManager.SelectedNode.BeginEdit()
    End Sub

    Private Sub biRemove_Click(sender As Object, e As EventArgs) Handles biRemove.Click
        If MessageBox.Show(strDeleteConfirm & vbCrLf & vbCrLf & strCancelAnytimePressESCKey, appTitle,
                          MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
            ' Paths are gathered first and deleted afterwards, so the tree is not changed while it
            ' is being walked.
            GetAllCheckedPaths(atStartMenuManager.Nodes)
            For Each strPath As String In alDeletedPaths
                FileOperate.ShellDirectDelete(strPath, False)
            Next
            alDeletedPaths.Clear()
            ' The tree is rebuilt from disk, not edited node by node, so the counts and flags
            ' match what is left.
            GetItems()
        End If
        SetControlStatus()
    End Sub

    ''' <summary>
    ''' A checked node adds its own path and its children are not visited, because deleting a folder
    ''' removes its contents; children are searched only below unchecked nodes.
    ''' </summary>
    Private Sub GetAllCheckedPaths(ByVal objNC As DevComponents.AdvTree.NodeCollection)
        For Each nf As DevComponents.AdvTree.Node In objNC
            If nf.Checked Then
                alDeletedPaths.Add(nf.Cells(1).Text)
            ElseIf nf.HasChildNodes Then
                GetAllCheckedPaths(nf.Nodes)
            End If
        Next
    End Sub

    Private Sub biOpenFolder_Click(sender As Object, e As EventArgs) Handles biOpenFolder.Click
        Try
            Dim nt As DevComponents.AdvTree.Node = atStartMenuManager.SelectedNode
            If nt.Tag = "Folder" Then
                ' The "/root," switch opens the folder itself in Explorer, while "/select," opens
                ' the parent of a shortcut and highlights it.
                Process.Start("explorer.exe", "/root, " & nt.Cells(1).Text)
            ElseIf nt.Tag = "Item" Then
                Process.Start("explorer.exe", "/select, " & nt.Cells(1).Text)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub biLaunch_Click(sender As Object, e As EventArgs) Handles biLaunch.Click
        Try
            Dim objProcess As New Process
            ' Cells(1) is the shortcut file itself, not its target, so the shell resolves the .lnk
            ' or .website when it is started.
            objProcess.StartInfo.FileName = atStartMenuManager.SelectedNode.Cells(1).Text
            objProcess.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cbiExpandAll_CheckedChanged(sender As Object, e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles cbiExpandAll.CheckedChanged
        If cbiExpandAll.Checked Then
            atStartMenuManager.ExpandAll()
        Else
            atStartMenuManager.CollapseAll()
        End If
    End Sub

    ''' <summary>
    ''' The user edits the node text, which becomes the new name on disk; only the name is typed,
    ''' and the directory part of the path is rebuilt from the old path in Cells(1).
    ''' </summary>
    Private Sub atStartMenuManager_AfterCellEditComplete(sender As Object, e As DevComponents.AdvTree.CellEditEventArgs) Handles atStartMenuManager.AfterCellEditComplete
        Try
            Dim strOldPath As String
            Dim strNewPath As String
            Dim nf As DevComponents.AdvTree.Node = e.Cell.Parent
            strOldPath = nf.Cells(1).Text
            If nf.Tag = "Item" Then
                Dim strDirectory As String = Path.GetDirectoryName(strOldPath)
                Dim strExtension As String = Path.GetExtension(strOldPath)
                ' The original extension is kept, so the edit changes only the name. Cells(1) is
                ' updated so later actions use the new path. If the rename throws, Cells(1) keeps
                ' the old path and the old name is put back.
                strNewPath = strDirectory & "\" & nf.Text & strExtension
                My.Computer.FileSystem.RenameFile(strOldPath, nf.Text & strExtension)
                nf.Cells(1).Text = strNewPath
            Else
                ' Folders have no extension to keep, so the edited text is used whole as the new
                ' directory name.
                strNewPath = Path.GetDirectoryName(strOldPath) & "\" & nf.Text
                My.Computer.FileSystem.RenameDirectory(strOldPath, nf.Text)
                nf.Cells(1).Text = strNewPath
                ' Child nodes still hold paths under the old folder name, so they are rewritten or
                ' later renames, launches and deletes would point to paths that no longer exist.
                SetChildPaths(nf.Nodes, strOldPath, strNewPath)
            End If
        Catch ex As Exception
            Dim nf As DevComponents.AdvTree.Node = e.Cell.Parent
            ' The display name is read again from the unchanged path in Cells(1), which undoes the
            ' edit in the tree.
            If nf.Tag = "Item" Then nf.Text = W10MPCL.Shortcut.GetShortcutDisplayName(nf.Cells(1).Text, False) Else nf.Text = FileDirectoryInfo.GetFileFolderDisplayName(nf.Cells(1).Text)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ' The paths of a renamed folder's descendants start with its old path, which is swapped for
    ' the new one.
    Private Sub SetChildPaths(ByVal objNC As DevComponents.AdvTree.NodeCollection, ByVal strOldPath As String, ByVal strNewPath As String)
        For Each nf As DevComponents.AdvTree.Node In objNC
            ' For example, with old path C:\X\Games (10 characters) and new path C:\X\Play, the
            ' child C:\X\Games\a.lnk keeps "\a.lnk" and becomes C:\X\Play\a.lnk.
            nf.Cells(1).Text = strNewPath & nf.Cells(1).Text.Substring(strOldPath.Length)
            SetChildPaths(nf.Nodes, strOldPath, strNewPath)
        Next
    End Sub

    Private Sub atStartMenuManager_SelectedIndexChanged(sender As Object, e As EventArgs) Handles atStartMenuManager.SelectedIndexChanged
        If initFinished Then SetControlStatus()
    End Sub

    Private Sub atStartMenuManager_NodeClick(sender As Object, e As DevComponents.AdvTree.TreeNodeMouseEventArgs) Handles atStartMenuManager.NodeClick
        If initFinished Then
            If isSelectMode Then
                Dim nt As DevComponents.AdvTree.Node = atStartMenuManager.SelectedNode
                If nt.Tag = "Item" Then
                    Dim strResult As String
                    ' The name, target and arguments are joined with "|", so the reader of the
                    ' temporary file must split on that character.
                    strResult = nt.Text & "|" & nt.Cells(2).Text & "|" & nt.Cells(3).Text
                    Dim writer As New StreamWriter(tempInfoFile)
                    writer.WriteLine(strResult) : writer.Close()
                    Me.Close()
                End If
            End If
            ' With one-click expansion on, a click on a node's cell toggles its expanded state.
            If SetAdvTree.AdvTreeExpandSubNodeByOneClick Then
                If e.Node.CheckBoxVisible Then
                    Dim rCell As Rectangle = e.Node.Cells(0).Bounds
                    ' Clicks in the checkbox area, 18 pixels times the DPI scale from the cell's
                    ' left edge (27 pixels at 1.5), or beyond the cell's right edge do not expand
                    ' or collapse, so ticking a box does not also toggle the folder.
                    If e.X < rCell.X + 18 * W10MPCL.DPI.GetDPIScale OrElse e.X > rCell.X + rCell.Width Then Exit Sub
                End If

                If e.Node.HasChildNodes Then
                    If e.Node.Expanded Then
                        e.Node.Collapse()
                    Else
                        e.Node.Expand()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub atStartMenuManager_AfterCheck(sender As Object, e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles atStartMenuManager.AfterCheck
        If initFinished Then SetControlStatus()
    End Sub

    ''' <summary>
    ''' This is called after every rebuild, selection change and check change, so the buttons always
    ''' follow the current selection and check marks.
    ''' </summary>
    Private Sub SetControlStatus()
        If atStartMenuManager.Nodes.Count = 0 Then
            ipStartMenu.Enabled = False
        ElseIf isSelectMode OrElse atStartMenuManager.SelectedNode Is Nothing Then
            biRename.Enabled = False : biLaunch.Enabled = False : biOpenFolder.Enabled = False
        Else
            biRename.Enabled = True
            If atStartMenuManager.SelectedNode.Tag = "Item" Then
                ' Shortcuts flagged "Unknown" have a missing target, so Launch is disabled for
                ' them; folders never get Launch.
                If atStartMenuManager.SelectedNode.Cells(5).Text <> strUnknown Then biLaunch.Enabled = True Else biLaunch.Enabled = False
                biOpenFolder.Enabled = True
            Else
                biLaunch.Enabled = False : biOpenFolder.Enabled = True
            End If
        End If

        ' Remove depends only on checked visible nodes, not on the selection, so it works in every
        ' branch above.
        If SetAdvTree.GetCheckedVisibleNodeCount(atStartMenuManager.Nodes) = 0 Then
            biRemove.Enabled = False
        Else
            biRemove.Enabled = True
        End If
    End Sub

    ' --- Find items in start menu ---
    Private Sub tbxFind_ButtonCustomClick(sender As Object, e As EventArgs) Handles tbxFind.ButtonCustomClick
        SetAdvTree.SearchAdvTree(atStartMenuManager, tbxFind, New Byte() {0}, True, Nothing, Nothing, 2, 100)
    End Sub

    Private Sub tbxFind_TextChanged(sender As Object, e As EventArgs) Handles tbxFind.TextChanged
        ' Any edit of the search text resets the search state, so the next search starts over.
        SetAdvTree.ResetSearch(tbxFind)
    End Sub

    Private Sub tbxFind_KeyUp(sender As Object, e As KeyEventArgs) Handles tbxFind.KeyUp
        ' Enter runs the same search as the textbox button.
        If e.KeyCode = Keys.Enter Then tbxFind_ButtonCustomClick(Nothing, Nothing)
    End Sub
End Class
