<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.BarStatus = New DevComponents.DotNetBar.Bar()
        Me.liStatus = New DevComponents.DotNetBar.LabelItem()
        Me.ipStartMenu = New DevComponents.DotNetBar.ItemPanel()
        Me.tbxFind = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.biRename = New DevComponents.DotNetBar.ButtonItem()
        Me.biRemove = New DevComponents.DotNetBar.ButtonItem()
        Me.biOpenFolder = New DevComponents.DotNetBar.ButtonItem()
        Me.biLaunch = New DevComponents.DotNetBar.ButtonItem()
        Me.cbiExpandAll = New DevComponents.DotNetBar.CheckBoxItem()
        Me.ControlContainerItem1 = New DevComponents.DotNetBar.ControlContainerItem()
        Me.TimerFindText = New System.Windows.Forms.Timer(Me.components)
        Me.atStartMenuManager = New DevComponents.AdvTree.AdvTree()
        Me.chName = New DevComponents.AdvTree.ColumnHeader()
        Me.chFilePath = New DevComponents.AdvTree.ColumnHeader()
        Me.chTargetPath = New DevComponents.AdvTree.ColumnHeader()
        Me.chArg = New DevComponents.AdvTree.ColumnHeader()
        Me.chUser = New DevComponents.AdvTree.ColumnHeader()
        Me.chAvailable = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        CType(Me.BarStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ipStartMenu.SuspendLayout()
        CType(Me.atStartMenuManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarStatus
        '
        Me.BarStatus.BarType = DevComponents.DotNetBar.eBarType.StatusBar
        Me.BarStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.BarStatus.IsMaximized = False
        Me.BarStatus.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.liStatus})
        Me.BarStatus.Location = New System.Drawing.Point(0, 624)
        Me.BarStatus.Name = "BarStatus"
        Me.BarStatus.Size = New System.Drawing.Size(944, 22)
        Me.BarStatus.Stretch = True
        Me.BarStatus.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.BarStatus.TabIndex = 79
        Me.BarStatus.TabStop = False
        '
        'liStatus
        '
        Me.liStatus.Name = "liStatus"
        Me.liStatus.Stretch = True
        '
        'ipStartMenu
        '
        Me.ipStartMenu.AllowDrop = True
        '
        '
        '
        Me.ipStartMenu.BackgroundStyle.Class = ""
        Me.ipStartMenu.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ipStartMenu.ContainerControlProcessDialogKey = True
        Me.ipStartMenu.Controls.Add(Me.tbxFind)
        Me.ipStartMenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ipStartMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.ipStartMenu.DragDropSupport = True
        Me.ipStartMenu.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biRename, Me.biRemove, Me.biOpenFolder, Me.biLaunch, Me.cbiExpandAll, Me.ControlContainerItem1})
        Me.ipStartMenu.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ipStartMenu.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.ipStartMenu.Location = New System.Drawing.Point(724, 0)
        Me.ipStartMenu.Name = "ipStartMenu"
        Me.ipStartMenu.ReserveLeftSpace = False
        Me.ipStartMenu.Size = New System.Drawing.Size(220, 624)
        Me.ipStartMenu.TabIndex = 0
        '
        'tbxFind
        '
        Me.tbxFind.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.tbxFind.Border.Class = "TextBoxBorder"
        Me.tbxFind.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbxFind.ButtonCustom.Symbol = ""
        Me.tbxFind.ButtonCustom.SymbolColor = System.Drawing.Color.Green
        Me.tbxFind.ButtonCustom.Visible = True
        Me.tbxFind.DisabledBackColor = System.Drawing.Color.White
        Me.tbxFind.ForeColor = System.Drawing.Color.Black
        Me.tbxFind.Location = New System.Drawing.Point(36, 128)
        Me.tbxFind.Margin = New System.Windows.Forms.Padding(2)
        Me.tbxFind.Name = "tbxFind"
        Me.tbxFind.PreventEnterBeep = True
        Me.tbxFind.Size = New System.Drawing.Size(148, 23)
        Me.tbxFind.TabIndex = 0
        Me.tbxFind.WatermarkText = "Find..."
        '
        'biRename
        '
        Me.biRename.BeginGroup = True
        Me.biRename.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biRename.Name = "biRename"
        Me.biRename.Text = "Rename"
        '
        'biRemove
        '
        Me.biRemove.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biRemove.Name = "biRemove"
        Me.biRemove.Text = "Remove"
        '
        'biOpenFolder
        '
        Me.biOpenFolder.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biOpenFolder.Name = "biOpenFolder"
        Me.biOpenFolder.Text = "Open folder"
        '
        'biLaunch
        '
        Me.biLaunch.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biLaunch.Name = "biLaunch"
        Me.biLaunch.Text = "Launch"
        '
        'cbiExpandAll
        '
        Me.cbiExpandAll.BeginGroup = True
        Me.cbiExpandAll.Name = "cbiExpandAll"
        Me.cbiExpandAll.Text = "Expand all"
        '
        'ControlContainerItem1
        '
        Me.ControlContainerItem1.AllowItemResize = False
        Me.ControlContainerItem1.Control = Me.tbxFind
        Me.ControlContainerItem1.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ControlContainerItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ControlContainerItem1.Name = "ControlContainerItem1"
        '
        'atStartMenuManager
        '
        Me.atStartMenuManager.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atStartMenuManager.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.atStartMenuManager.BackgroundStyle.Class = "TreeBorderKey"
        Me.atStartMenuManager.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.atStartMenuManager.Columns.Add(Me.chName)
        Me.atStartMenuManager.Columns.Add(Me.chFilePath)
        Me.atStartMenuManager.Columns.Add(Me.chTargetPath)
        Me.atStartMenuManager.Columns.Add(Me.chArg)
        Me.atStartMenuManager.Columns.Add(Me.chUser)
        Me.atStartMenuManager.Columns.Add(Me.chAvailable)
        Me.atStartMenuManager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.atStartMenuManager.DragDropEnabled = False
        Me.atStartMenuManager.DragDropNodeCopyEnabled = False
        Me.atStartMenuManager.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.atStartMenuManager.Location = New System.Drawing.Point(0, 0)
        Me.atStartMenuManager.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atStartMenuManager.Name = "atStartMenuManager"
        Me.atStartMenuManager.NodesConnector = Me.NodeConnector1
        Me.atStartMenuManager.NodeSpacing = 12
        Me.atStartMenuManager.NodeStyle = Me.ElementStyle1
        Me.atStartMenuManager.PathSeparator = "|"
        Me.atStartMenuManager.Size = New System.Drawing.Size(724, 624)
        Me.atStartMenuManager.Styles.Add(Me.ElementStyle1)
        Me.atStartMenuManager.TabIndex = 80
        '
        'chName
        '
        Me.chName.Name = "chName"
        Me.chName.Text = "Name"
        Me.chName.Width.Absolute = 450
        '
        'chFilePath
        '
        Me.chFilePath.Name = "chFilePath"
        Me.chFilePath.Text = "File path"
        Me.chFilePath.Width.Absolute = 40
        '
        'chTargetPath
        '
        Me.chTargetPath.Name = "chTargetPath"
        Me.chTargetPath.Text = "Target path"
        Me.chTargetPath.Width.Absolute = 150
        '
        'chArg
        '
        Me.chArg.Name = "chArg"
        Me.chArg.Text = "Arguments"
        Me.chArg.Width.Absolute = 150
        '
        'chUser
        '
        Me.chUser.Name = "chUser"
        Me.chUser.Text = "User"
        Me.chUser.Width.Absolute = 110
        '
        'chAvailable
        '
        Me.chAvailable.Name = "chAvailable"
        Me.chAvailable.Text = "Available"
        Me.chAvailable.Width.Absolute = 110
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.WindowText
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(944, 646)
        Me.Controls.Add(Me.atStartMenuManager)
        Me.Controls.Add(Me.ipStartMenu)
        Me.Controls.Add(Me.BarStatus)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmMain"
        CType(Me.BarStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ipStartMenu.ResumeLayout(False)
        CType(Me.atStartMenuManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarStatus As DevComponents.DotNetBar.Bar
    Friend WithEvents ipStartMenu As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents biRename As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biRemove As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biLaunch As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents liStatus As DevComponents.DotNetBar.LabelItem
    Friend WithEvents cbiExpandAll As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents biOpenFolder As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TimerFindText As System.Windows.Forms.Timer
    Private WithEvents tbxFind As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ControlContainerItem1 As DevComponents.DotNetBar.ControlContainerItem
    Friend WithEvents atStartMenuManager As DevComponents.AdvTree.AdvTree
    Friend WithEvents chName As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chFilePath As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chTargetPath As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chArg As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chUser As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chAvailable As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle

End Class
