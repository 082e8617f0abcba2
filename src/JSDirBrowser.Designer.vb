Partial Class JSDirBrowser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tvDirs As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JSDirBrowser))
        Me.tvDirs = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'tvDirs
        '
        Me.tvDirs.HideSelection = False
        Me.tvDirs.ImageIndex = -1
        Me.tvDirs.Location = New System.Drawing.Point(24, 24)
        Me.tvDirs.Name = "tvDirs"
        Me.tvDirs.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Node0", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Node1", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Node2")}), New System.Windows.Forms.TreeNode("Node3")})})
        Me.tvDirs.SelectedImageIndex = -1
        Me.tvDirs.Size = New System.Drawing.Size(148, 156)
        Me.tvDirs.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(18, 15)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'JSDirBrowser
        '
        Me.Controls.Add(Me.tvDirs)
        Me.Name = "JSDirBrowser"
        Me.Size = New System.Drawing.Size(212, 204)
        Me.ResumeLayout(False)

    End Sub

End Class
