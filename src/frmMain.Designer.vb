<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileOpenMap = New System.Windows.Forms.MenuItem
        Me.mnuFileCloseMap = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuWindows = New System.Windows.Forms.MenuItem
        Me.mnuWindowsMapTools = New System.Windows.Forms.MenuItem
        Me.mnuWindowsTags = New System.Windows.Forms.MenuItem
        Me.mnuWindowsDependency = New System.Windows.Forms.MenuItem
        Me.mnuWindowsTagEditor = New System.Windows.Forms.MenuItem
        Me.mnuWindowsRawData = New System.Windows.Forms.MenuItem
        Me.mnuWindowsHexEdit = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuToolsHexUtilities = New System.Windows.Forms.MenuItem
        Me.mnuToolsBlankSpace = New System.Windows.Forms.MenuItem
        Me.stbStatus = New System.Windows.Forms.StatusBar
        Me.pbrStatus = New System.Windows.Forms.ProgressBar
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog
        Me.ofdSave = New System.Windows.Forms.SaveFileDialog
        Me.ofdFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.stbStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuWindows, Me.mnuTools})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpenMap, Me.mnuFileCloseMap, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpenMap
        '
        Me.mnuFileOpenMap.Index = 0
        Me.mnuFileOpenMap.Text = "&Open Map"
        '
        'mnuFileCloseMap
        '
        Me.mnuFileCloseMap.Index = 1
        Me.mnuFileCloseMap.Text = "&Close Map"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 2
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuWindows
        '
        Me.mnuWindows.Index = 1
        Me.mnuWindows.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindowsMapTools, Me.mnuWindowsTags, Me.mnuWindowsDependency, Me.mnuWindowsTagEditor, Me.mnuWindowsRawData, Me.mnuWindowsHexEdit})
        Me.mnuWindows.Text = "&Windows"
        '
        'mnuWindowsMapTools
        '
        Me.mnuWindowsMapTools.Checked = True
        Me.mnuWindowsMapTools.Index = 0
        Me.mnuWindowsMapTools.Text = "Map Tools"
        '
        'mnuWindowsTags
        '
        Me.mnuWindowsTags.Checked = True
        Me.mnuWindowsTags.Index = 1
        Me.mnuWindowsTags.Text = "Tags"
        '
        'mnuWindowsDependency
        '
        Me.mnuWindowsDependency.Index = 2
        Me.mnuWindowsDependency.Text = "Dependencies"
        '
        'mnuWindowsTagEditor
        '
        Me.mnuWindowsTagEditor.Index = 3
        Me.mnuWindowsTagEditor.Text = "Tag Editor"
        '
        'mnuWindowsRawData
        '
        Me.mnuWindowsRawData.Index = 4
        Me.mnuWindowsRawData.Text = "Raw Data"
        '
        'mnuWindowsHexEdit
        '
        Me.mnuWindowsHexEdit.Index = 5
        Me.mnuWindowsHexEdit.Text = "Hex Editor"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 2
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsHexUtilities, Me.mnuToolsBlankSpace})
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsHexUtilities
        '
        Me.mnuToolsHexUtilities.Index = 0
        Me.mnuToolsHexUtilities.Text = "Hex Utilities"
        '
        'mnuToolsBlankSpace
        '
        Me.mnuToolsBlankSpace.Index = 1
        Me.mnuToolsBlankSpace.Text = "Insert Blank Space in Meta"
        '
        'stbStatus
        '
        Me.stbStatus.Controls.Add(Me.pbrStatus)
        Me.stbStatus.Location = New System.Drawing.Point(0, 684)
        Me.stbStatus.Name = "stbStatus"
        Me.stbStatus.Size = New System.Drawing.Size(1016, 22)
        Me.stbStatus.TabIndex = 1
        Me.stbStatus.Text = "Status:"
        '
        'pbrStatus
        '
        Me.pbrStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbrStatus.Location = New System.Drawing.Point(808, 3)
        Me.pbrStatus.Name = "pbrStatus"
        Me.pbrStatus.Size = New System.Drawing.Size(192, 16)
        Me.pbrStatus.TabIndex = 0
        '
        'ofdOpen
        '
        Me.ofdOpen.Filter = "Halo Map File (*.map)|*.map"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1016, 706)
        Me.Controls.Add(Me.stbStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "H2Edit"
        Me.stbStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpenMap As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileCloseMap As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindows As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsMapTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsTags As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsDependency As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsTagEditor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsRawData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowsHexEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsHexUtilities As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsBlankSpace As System.Windows.Forms.MenuItem

End Class
