' Tests of what frmMain does, run behind the registration check on a Start Menu laid out by Harness.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar.Controls
Imports StartMenuManager
Imports W10MPCL
Imports Xunit

''' <summary>
''' Each test starts with LayOut, so folders and environment variables are fresh; module state it
''' changes (isSelectMode, appTitle, UI culture) is put back in Finally.
''' </summary>
Public Class MainFormTests
    <Fact>
    Sub ListsBothStartMenus()
        LayOut()
        Dim f = LoadForm(), nc = f.atStartMenuManager.Nodes
        ' The three all-users folders come first in any order, the empty ones included, then the
        ' current user's shortcut at index 3.
        Assert.Equal({"Empty", "Tools", "Windows Accessories"}, nc.Take(3).Select(Function(n) n.Text).OrderBy(Function(s) s))
        Assert.Equal("app", nc(3).Text)
        Assert.Equal("Current User Start Menu Programs", nc(3).Cells(4).Text)
        Assert.Equal({"dir", "file", "missing", "site"}, Find(f, "Tools").Nodes.Select(Function(n) n.Text).OrderBy(Function(s) s))
        Dim nFile = Find(f, "file")
        Assert.True(File.Exists(nFile.Cells(1).Text))
        ' Cells run name, file path, target, arguments, start menu, status; for file that is
        ' /bin/sh, -c true, All Users Start Menu Programs and an empty status.
        Assert.Equal({"/bin/sh", "-c true", "All Users Start Menu Programs", ""}, nFile.Cells.Skip(2).Select(Function(c) c.Text))
        ' A .website shortcut shows its URL as the target.
        Assert.Equal("https://example.invalid/", Find(f, "site").Cells(2).Text)
        ' Five shortcuts (file, missing, dir, site and app); folders and readme.txt are not
        ' counted.
        Assert.Equal("Total: 5", f.liStatus.Text)
    End Sub

    <Fact>
    Sub FlagsBrokenShortcutsAndEmptyFolders()
        LayOut()
        ' A folder holding only files that are not listed is not empty.
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(strAU, "Docs")).FullName, "help.url"), "")
        Dim f = LoadForm()
        ' Flagged items are checked, marked Unknown and red; Windows Accessories is empty too, yet
        ' the next loop expects it unflagged.
        For Each strName As String In {"missing", "Empty"}
            Dim n = Find(f, strName)
            Assert.True(n.Checked) : Assert.Equal("Unknown", n.Cells(5).Text) : Assert.Equal(Color.Red, n.Style.TextColor)
        Next
        For Each strName As String In {"file", "dir", "site", "Tools", "Windows Accessories", "Docs"}
            Dim n = Find(f, strName)
            Assert.False(n.Checked, strName) : Assert.Equal("", n.Cells(5).Text) : Assert.Null(n.Style)
        Next
    End Sub

    ' Answers the message box that the next call shows.
    Private Sub Answer(dr As DialogResult)
        ' The timer starts before the click; while the modal box runs its own loop the tick still
        ' fires, finds the modal form, sets its result and stops.
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frmBox As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(frm) frm.Modal)
                               If frmBox IsNot Nothing Then t.Stop() : frmBox.DialogResult = dr
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Sub RemoveDeletesCheckedItemsAfterYes()
        LayOut()
        Dim f = LoadForm()
        ' After No, the flagged file and folder are still on disk.
        Answer(DialogResult.No) : f.biRemove.RaiseClick()
        Assert.True(File.Exists(Path.Combine(strAU, "Tools", "missing.lnk")))
        Assert.True(Directory.Exists(Path.Combine(strAU, "Empty")))
        ' Tools holds the checked missing.lnk: only the folder is deleted.
        Find(f, "Tools").Checked = True
        Answer(DialogResult.Yes) : f.biRemove.RaiseClick()
        ' Empty and Tools are gone, while the unchecked Windows Accessories and the current user's
        ' app.lnk stay; the total drops to app alone.
        Assert.Equal({"Windows Accessories"}, Directory.GetDirectories(strAU).Select(Function(s) Path.GetFileName(s)))
        Assert.True(File.Exists(Path.Combine(strCU, "app.lnk")))
        Assert.Equal({"Windows Accessories", "app"}, f.atStartMenuManager.Nodes.Select(Function(n) n.Text))
        Assert.Equal("Total: 1", f.liStatus.Text)
    End Sub

    Private Sub Rename(f As frmMain, strName As String, strNewName As String)
        f.atStartMenuManager.SelectedNode = Find(f, strName)
        f.biRename.RaiseClick()
        ' Rename puts one TextBox into the tree; Single fails if there is none or more than one.
        Dim tbEdit = f.atStartMenuManager.Controls.OfType(Of TextBox).Single
        tbEdit.Text = strNewName
        Run(tbEdit, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Sub RenameKeepsTheExtension()
        LayOut()
        Dim f = LoadForm()
        ' The new name has no extension, yet the file keeps .lnk and the node's path cell follows.
        Rename(f, "file", "renamed")
        Assert.True(File.Exists(Path.Combine(strAU, "Tools", "renamed.lnk")))
        Assert.True(File.Exists(Find(f, "renamed").Cells(1).Text))
        Rename(f, "Tools", "Apps")
        Assert.True(Directory.Exists(Path.Combine(strAU, "Apps")))
        Assert.True(Directory.Exists(Find(f, "Apps").Cells(1).Text))
        ' Renaming the parent folder also updates the path of the shortcut inside it.
        Assert.True(File.Exists(Find(f, "renamed").Cells(1).Text))
    End Sub

    <Fact>
    Sub ExpandAll()
        LayOut()
        Dim f = LoadForm()
        f.cbiExpandAll.Checked = True
        ' Every node, leaves included, reports Expanded after the check and not after the uncheck.
        Assert.True(AllNodes(f.atStartMenuManager.Nodes).All(Function(n) n.Expanded))
        f.cbiExpandAll.Checked = False
        Assert.True(AllNodes(f.atStartMenuManager.Nodes).All(Function(n) Not n.Expanded))
    End Sub

    <Fact>
    Sub FindSelectsTheNextMatch()
        LayOut()
        Dim f = LoadForm()
        ' tbxFind is a non-public property, read by reflection and used late-bound.
        Dim tbxFind = f.GetType.GetProperty("tbxFind", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
        tbxFind.Text = "SS"
        Run(tbxFind, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        Dim nFirst = f.atStartMenuManager.SelectedNode
        Run(tbxFind.ButtonCustom, "OnClick", EventArgs.Empty)
        Dim nSecond = f.atStartMenuManager.SelectedNode
        ' SS matches only missing and Windows Accessories in any case; Enter finds one, the box's
        ' button the other, in either order.
        Assert.Equal({"missing", "Windows Accessories"}, {nFirst.Text, nSecond.Text}.OrderBy(Function(s) s))
        ' Reaching missing expands Tools.
        Assert.True(Find(f, "Tools").Expanded)
        Run(tbxFind, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        ' With two matches the third search wraps round to the first.
        Assert.Same(nFirst, f.atStartMenuManager.SelectedNode)
        tbxFind.Text = "ss"
        Run(tbxFind, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        ' A changed text, even one differing only in case, starts over, so the first match comes
        ' back rather than the second.
        Assert.Same(nFirst, f.atStartMenuManager.SelectedNode)
    End Sub

    <Fact>
    Sub SelectModePassesTheClickedShortcut()
        LayOut()
        ' isSelectMode is shared module state, so it is cleared in Finally for the other tests.
        isSelectMode = True
        Try
            Dim f = LoadForm()
            ' Cancelling the close keeps FormClosed's End from ending the test runner.
            AddHandler f.FormClosing, Sub(sender, e) e.Cancel = True
            ' In select mode every node starts expanded and no checkbox shows.
            Assert.True(AllNodes(f.atStartMenuManager.Nodes).All(Function(n) n.Expanded AndAlso Not n.CheckBoxVisible))
            f.atStartMenuManager.SelectedNode = Find(f, "missing")
            ' All four commands stay off even with a node selected.
            Assert.False(f.biRename.Enabled OrElse f.biLaunch.Enabled OrElse f.biOpenFolder.Enabled OrElse f.biRemove.Enabled)
            ' Deleting the file first means the assertion reads only what this click writes.
            File.Delete(TempFileForAppsPassParameter)
            ' At 30 px the click is past the checkbox, on the name; it writes name, target and
            ' arguments joined by |.
            Click(f, Find(f, "file"), 30)
            Assert.Equal("file|/bin/sh|-c true", File.ReadAllText(TempFileForAppsPassParameter).Trim)
        Finally
            isSelectMode = False
        End Try
    End Sub

    <Fact>
    Sub OneClickTogglesAFolder()
        LayOut()
        Dim f = LoadForm(), nTools = Find(f, "Tools")
        Click(f, nTools, 5)
        ' At 5 px the click hits the checkbox: Tools gets checked but stays closed.
        Assert.True(nTools.Checked) : Assert.False(nTools.Expanded)
        Click(f, nTools, 60)
        ' At 60 px one click on a folder's text opens it and the next closes it.
        Assert.True(nTools.Expanded)
        Click(f, nTools, 60)
        Assert.False(nTools.Expanded)
        Directory.CreateDirectory(Path.Combine(strRoot, "cu", "W10MPCL"))
        File.WriteAllText(Path.Combine(strRoot, "cu", "W10MPCL", "Settings.ini"), "[Settings]" & vbLf & "AdvTreeExpandSubNodeByOneClick=0")
        ' The setting is read from the file on every click, so it takes effect without reloading
        ' the form.
        Click(f, nTools, 60)
        Assert.False(nTools.Expanded)
    End Sub

    <Fact>
    Sub ButtonsFollowSelectionAndChecks()
        LayOut()
        Dim f = LoadForm(), atTree = f.atStartMenuManager
        ' Remove starts enabled because missing and Empty load checked.
        Assert.True(f.biRemove.Enabled)
        atTree.SelectedNode = Find(f, "missing")
        ' missing has no target to launch, yet it can still be renamed and its folder opened.
        Assert.True(f.biRename.Enabled) : Assert.False(f.biLaunch.Enabled) : Assert.True(f.biOpenFolder.Enabled)
        atTree.SelectedNode = Find(f, "file")
        Assert.True(f.biLaunch.Enabled)
        atTree.SelectedNode = Find(f, "Tools")
        Assert.False(f.biLaunch.Enabled) : Assert.True(f.biOpenFolder.Enabled)
        Find(f, "missing").Checked = False : Find(f, "Empty").Checked = False
        ' With both flagged items unchecked nothing is checked, so Remove turns off.
        Assert.False(f.biRemove.Enabled)
        LayOut(True)
        ' With no items at all the whole panel is disabled.
        Assert.False(LoadForm().ipStartMenu.Enabled)
    End Sub

    <Fact>
    Sub LanguageFileReplacesTexts()
        LayOut()
        Dim ciUI = Thread.CurrentThread.CurrentUICulture, strTitle = appTitle
        Try
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
            Dim f As New frmMain
            ' Under en-US the texts and the title keep their built-in English.
            Run(f, "MultiLanguage")
            Assert.Equal("Remove", f.biRemove.Text) : Assert.Equal(strTitle, appTitle)
            ' Under de-DE the texts come from Language\de_DE.ini beside the test program.
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
            f = New frmMain
            Run(f, "MultiLanguage")
            Assert.Equal("Startmenü-Verwaltung", appTitle)
            Assert.Equal({"Umbenennen", "Entfernen", "Starten", "Ordner öffnen", "Alle erweitern", "Benutzer"}, {f.biRename.Text, f.biRemove.Text, f.biLaunch.Text, f.biOpenFolder.Text, f.cbiExpandAll.Text, f.chUser.Text})
            ' GetItems runs after MultiLanguage, so the status, start menu and total texts are
            ' translated too.
            Run(f, "GetItems")
            Assert.Equal("Unbekannt", Find(f, "missing").Cells(5).Text)
            Assert.Equal("Startmenü-Programme des aktuellen Benutzers", Find(f, "app").Cells(4).Text)
            Assert.Equal("Gesamt: 5", f.liStatus.Text)
        Finally
            Thread.CurrentThread.CurrentUICulture = ciUI : appTitle = strTitle
        End Try
    End Sub

    <Fact>
    Sub WindowPlaceIsSavedAndRestored()
        LayOut()
        Dim f = LoadForm(), strSettings = Path.Combine(strRoot, "cu", "W10MPCL", "Settings.ini")
        ' Setting Bounds must store the place, since the next form reads it back.
        f.Bounds = New Rectangle(30, 40, 700, 500)
        ' FontSize is appended as a second [Settings] block, then the file gets an old fixed write
        ' time.
        File.AppendAllText(strSettings, "[Settings]" & vbLf & "FontSize=12" & vbLf)
        File.SetLastWriteTime(strSettings, New Date(2000, 1, 1))
        f = LoadForm()
        Assert.Equal(New Rectangle(30, 40, 700, 500), f.Bounds)
        Assert.Equal(12, f.Font.Size)
        ' Loading reads the file without writing it, so the old time stays.
        Assert.Equal(New Date(2000, 1, 1), File.GetLastWriteTime(strSettings))
    End Sub

    <Fact>
    Sub ContextMenuOffersThePanelCommands()
        LayOut()
        Dim f = LoadForm(), cms = f.atStartMenuManager.ContextMenuStrip
        ' The right-click at 40 px selects Empty before the menu opens.
        Click(f, Find(f, "Empty"), 40, MouseButtons.Right)
        Run(cms, "OnOpening", New CancelEventArgs)
        Assert.Equal({"Rename", "Remove", "Open folder", "Launch"}, cms.Items.Cast(Of ToolStripItem).Select(Function(mi) mi.Text))
        ' Items follow the panel's order; Launch is off for a folder, and the other three are on
        ' while a node is selected.
        Assert.Equal({True, True, True, False}, cms.Items.Cast(Of ToolStripItem).Select(Function(mi) mi.Enabled))
        cms.Items(0).PerformClick()
        ' The first item raises Rename's Click, which opens the edit box.
        Assert.Single(f.atStartMenuManager.Controls.OfType(Of TextBox))
    End Sub

    <Fact>
    Sub MaximizedFitsVisibleColumns()
        LayOut()
        Dim f = LoadForm()
        f.WindowState = FormWindowState.Maximized
        ' The handler is called directly after maximizing.
        Run(f, "frmMain_Resize", f, EventArgs.Empty)
        ' The start menu column fits its longest text in the form's font, up to 300 px.
        Assert.InRange(f.chUser.Width.Absolute, TextRenderer.MeasureText("All Users Start Menu Programs", f.Font).Width, 300)
        Assert.InRange(f.chName.Width.Absolute, 100, 300)
        ' The hidden path column keeps 40 px.
        Assert.Equal(40, f.chFilePath.Width.Absolute)
    End Sub
End Class
