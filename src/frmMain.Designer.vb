Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbViewContents As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbViewConflictReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents tbSetGenOrder As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents dlgOpenOld As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuTestColors As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConfiguration As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStartHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateSupportDB As System.Windows.Forms.MenuItem
    Friend WithEvents tbActions As System.Windows.Forms.ToolBar
    Friend WithEvents tbBeginGeneration As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbNew As System.Windows.Forms.ToolBarButton
    Friend WithEvents imglTBImages As System.Windows.Forms.ImageList
    Friend WithEvents tbOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents tbConfiguration As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep1A As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep2A As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep3A As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbViewGenReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuRegisterProduct As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReload As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuReload = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuConfiguration = New System.Windows.Forms.MenuItem
        Me.mnuCreateSupportDB = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuStartHelp = New System.Windows.Forms.MenuItem
        Me.mnuRegisterProduct = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuTestColors = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.dlgOpenOld = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.tbActions = New System.Windows.Forms.ToolBar
        Me.tbNew = New System.Windows.Forms.ToolBarButton
        Me.tbOpen = New System.Windows.Forms.ToolBarButton
        Me.tbSave = New System.Windows.Forms.ToolBarButton
        Me.tbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tbSep1A = New System.Windows.Forms.ToolBarButton
        Me.tbConfiguration = New System.Windows.Forms.ToolBarButton
        Me.tbSetGenOrder = New System.Windows.Forms.ToolBarButton
        Me.tbSep2 = New System.Windows.Forms.ToolBarButton
        Me.tbSep2A = New System.Windows.Forms.ToolBarButton
        Me.tbViewGenReport = New System.Windows.Forms.ToolBarButton
        Me.tbViewConflictReport = New System.Windows.Forms.ToolBarButton
        Me.tbViewContents = New System.Windows.Forms.ToolBarButton
        Me.tbSep3 = New System.Windows.Forms.ToolBarButton
        Me.tbSep3A = New System.Windows.Forms.ToolBarButton
        Me.tbBeginGeneration = New System.Windows.Forms.ToolBarButton
        Me.imglTBImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem2, Me.mnuHelp, Me.MenuItem1})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuReload, Me.mnuSave, Me.mnuSaveAs, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Text = "Open"
        '
        'mnuReload
        '
        Me.mnuReload.Index = 2
        Me.mnuReload.Text = "Reload"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 3
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Index = 4
        Me.mnuSaveAs.Text = "Save As"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 5
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfiguration, Me.mnuCreateSupportDB})
        Me.MenuItem2.Text = "Setup"
        '
        'mnuConfiguration
        '
        Me.mnuConfiguration.Index = 0
        Me.mnuConfiguration.Text = "Configuration"
        '
        'mnuCreateSupportDB
        '
        Me.mnuCreateSupportDB.Index = 1
        Me.mnuCreateSupportDB.Text = "Setup Support DB"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuStartHelp, Me.mnuRegisterProduct, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuStartHelp
        '
        Me.mnuStartHelp.Index = 0
        Me.mnuStartHelp.Text = "Jump Start Help"
        '
        'mnuRegisterProduct
        '
        Me.mnuRegisterProduct.Index = 1
        Me.mnuRegisterProduct.Text = "Register Product"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTestColors, Me.MenuItem3})
        Me.MenuItem1.Text = "Testing Stuff to be removed for final product."
        Me.MenuItem1.Visible = False
        '
        'mnuTestColors
        '
        Me.mnuTestColors.Index = 0
        Me.mnuTestColors.Text = "Test Colors"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Test Theory"
        '
        'dlgOpenOld
        '
        Me.dlgOpenOld.DefaultExt = "jsprofile"
        Me.dlgOpenOld.Filter = "Jumpstart Profiles|*.jsprofile"
        Me.dlgOpenOld.Title = "Open Jumpstart Profile"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "jsprofile"
        Me.dlgSave.Filter = "Jumpstart Profiles|*.jsprofile"
        Me.dlgSave.Title = "Save Jumpstart Profile"
        '
        'tbActions
        '
        Me.tbActions.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbNew, Me.tbOpen, Me.tbSave, Me.tbSep1, Me.tbSep1A, Me.tbConfiguration, Me.tbSetGenOrder, Me.tbSep2, Me.tbSep2A, Me.tbViewGenReport, Me.tbViewConflictReport, Me.tbViewContents, Me.tbSep3, Me.tbSep3A, Me.tbBeginGeneration})
        Me.tbActions.DropDownArrows = True
        Me.tbActions.ImageList = Me.imglTBImages
        Me.tbActions.Location = New System.Drawing.Point(0, 0)
        Me.tbActions.Name = "tbActions"
        Me.tbActions.ShowToolTips = True
        Me.tbActions.Size = New System.Drawing.Size(592, 28)
        Me.tbActions.TabIndex = 1
        '
        'tbNew
        '
        Me.tbNew.ImageIndex = 0
        Me.tbNew.Tag = "tbNew"
        Me.tbNew.ToolTipText = "New Profile"
        '
        'tbOpen
        '
        Me.tbOpen.ImageIndex = 3
        Me.tbOpen.Tag = "tbOpen"
        Me.tbOpen.ToolTipText = "Open Profile"
        '
        'tbSave
        '
        Me.tbSave.ImageIndex = 4
        Me.tbSave.Tag = "tbSave"
        Me.tbSave.ToolTipText = "Save Profile"
        '
        'tbSep1
        '
        Me.tbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep1.Tag = "Seperator"
        '
        'tbSep1A
        '
        Me.tbSep1A.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep1A.Tag = "Seperator"
        '
        'tbConfiguration
        '
        Me.tbConfiguration.ImageIndex = 2
        Me.tbConfiguration.Tag = "tbConfiguration"
        Me.tbConfiguration.ToolTipText = "Configuration"
        '
        'tbSetGenOrder
        '
        Me.tbSetGenOrder.ImageIndex = 5
        Me.tbSetGenOrder.Tag = "tbSetGenOrder"
        Me.tbSetGenOrder.ToolTipText = "Set Gen Order"
        '
        'tbSep2
        '
        Me.tbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep2.Tag = "Seperator"
        '
        'tbSep2A
        '
        Me.tbSep2A.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep2A.Tag = "Seperator"
        '
        'tbViewGenReport
        '
        Me.tbViewGenReport.ImageIndex = 8
        Me.tbViewGenReport.Tag = "tbViewGenReport"
        Me.tbViewGenReport.ToolTipText = "View Gen Report"
        '
        'tbViewConflictReport
        '
        Me.tbViewConflictReport.ImageIndex = 6
        Me.tbViewConflictReport.Tag = "tbViewConflictReport"
        Me.tbViewConflictReport.ToolTipText = "View Conflicts"
        '
        'tbViewContents
        '
        Me.tbViewContents.ImageIndex = 7
        Me.tbViewContents.Tag = "tbViewContents"
        Me.tbViewContents.ToolTipText = "View Table"
        '
        'tbSep3
        '
        Me.tbSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep3.Tag = "Seperator"
        '
        'tbSep3A
        '
        Me.tbSep3A.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSep3A.Tag = "Seperator"
        '
        'tbBeginGeneration
        '
        Me.tbBeginGeneration.ImageIndex = 1
        Me.tbBeginGeneration.Tag = "tbBeginGeneration"
        Me.tbBeginGeneration.ToolTipText = "Begin Generation"
        '
        'imglTBImages
        '
        Me.imglTBImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglTBImages.ImageStream = CType(resources.GetObject("imglTBImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglTBImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 401)
        Me.Controls.Add(Me.tbActions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Jump Start Main Form"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
