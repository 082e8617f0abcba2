' A user control that shows one drive's folder tree in tvDirs and reports the folder the user
' picks. Setting Drive rebuilds the tree with the drive as root and its top folders beneath it.
' Deeper folders are listed only when a node is first expanded; the Tag "Filled" marks nodes that
' are already listed. Setting Path only finds nodes after Drive has built the tree. Selecting a
' node stores its full path and raises SelectionChanged.
Option Strict On
Option Explicit On 

Public Class JSDirBrowser

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' strPath always ends in a backslash, for example "C:\Windows\".
    ''' </summary>
    Public Event SelectionChanged(ByVal sender As Object, ByVal strPath As String, ByVal e As System.EventArgs)
    Private strDrive As String
    Private strPath As String

    Public Property Drive() As String
        Get
            Drive = strDrive
        End Get
        Set(ByVal Value As String)
            strDrive = Value
            ' Any drive change throws away the whole tree, including every folder already
            ' expanded.
            Call RefreshList()
        End Set
    End Property

    Public Property Path() As String
        Get
            Path = strPath
        End Get
        Set(ByVal Value As String)
            Dim strPart As String
            Dim NodeCol As Windows.Forms.TreeNodeCollection
            Dim expNode As System.Windows.Forms.TreeNode
            Dim foundNode As Boolean
            NodeCol = tvDirs.Nodes
            Dim Node As System.Windows.Forms.TreeNode
            ' For example, "C:\Windows\System32" splits into "C:", "Windows" and "System32". "C:"
            ' matches the root, whose text is the drive with its backslashes removed. A trailing
            ' backslash adds an empty last part, which matches no node and ends the walk.
            For Each strPart In Split(Value, "\", -1, CompareMethod.Binary)
                foundNode = False
                For Each Node In NodeCol
                    If Node.Text = strPart Then
                        foundNode = True
                        Exit For
                    End If
                Next
                ' The walk stops at the first part with no match, and expNode keeps the deepest
                ' node that did match.
                If foundNode = False Then
                    Exit For
                Else
                    ' The children must be listed before the next part can be searched among them.
                    ExpandWithDirs(Node)
                    expNode = Node
                    NodeCol = expNode.Nodes
                End If
            Next
            ' If even the first part fails, nothing is selected.
            If Not IsNothing(expNode) Then
                ' Setting SelectedNode raises AfterSelect, which updates strPath and fires
                ' SelectionChanged.
                tvDirs.SelectedNode = expNode
                ' Each ancestor is expanded so that the selected node can be shown.
                Do Until expNode.Parent Is Nothing
                    expNode = expNode.Parent
                    expNode.Expand()
                Loop
                tvDirs.SelectedNode.EnsureVisible()
            End If
        End Set
    End Property

    Private Sub JSDirBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Errors in these handlers are raised again as error 100 with source "JSDirBrowser".
            tvDirs.ImageList = ImageList1
        Catch Ex As Exception
            Err.Raise(100, "JSDirBrowser", Ex.Message)
        End Try
    End Sub

    Private Sub RefreshList()
        Dim strDir As String
        Dim Node As System.Windows.Forms.TreeNode
        Dim newNode As System.Windows.Forms.TreeNode
        Try
            tvDirs.Nodes.Clear()
            newNode = New System.Windows.Forms.TreeNode
            newNode.Text = Replace(strDrive, "\", "", 1, -1, CompareMethod.Binary)
            ' The root is marked "Filled" because its children are added here, so ExpandWithDirs
            ' never lists it again.
            newNode.Tag = "Filled"
            newNode.ImageIndex = 0
            newNode.SelectedImageIndex = 0
            tvDirs.Nodes.Add(newNode)
            Try
                ' This call is only a probe. If the drive can't be read, the tree keeps just the
                ' root.
                System.IO.Directory.GetDirectories(strDrive)
            Catch
                Exit Sub
            End Try
            For Each strDir In System.IO.Directory.GetDirectories(strDrive)
                Node = New System.Windows.Forms.TreeNode
                ' The "test" child gives the node an expand button. ExpandWithDirs replaces it
                ' with the real folders.
                Node.Nodes.Add(New System.Windows.Forms.TreeNode("test"))
                ' With drive "C:\", "C:\Windows" becomes "Windows". FullPath then rejoins the
                ' parts with "\" to give "C:\Windows".
                Node.Text = Replace(strDir, strDrive, "", 1, -1, CompareMethod.Binary)
                Node.ImageIndex = 1
                Node.SelectedImageIndex = 1
                Node.Tag = ""
                newNode.Nodes.Add(Node)
            Next
            newNode.Expand()
        Catch Ex As Exception
            Err.Raise(100, "JSDirBrowser", Ex.Message)
        End Try
    End Sub

    Private Sub JSDirBrowser_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            tvDirs.Left = 0
            tvDirs.Top = 0
            ' The tree always fills the control's client area.
            tvDirs.Width = Me.ClientRectangle.Width
            tvDirs.Height = Me.ClientRectangle.Height
        Catch Ex As Exception
            Err.Raise(100, "JSDirBrowser", Ex.Message)
        End Try
    End Sub

    Private Sub tvDirs_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDirs.BeforeExpand
        ExpandWithDirs(e.Node)
    End Sub

    Private Sub ExpandWithDirs(ByVal enode As System.Windows.Forms.TreeNode)
        Dim strDir As String
        Dim Node As System.Windows.Forms.TreeNode
        Try
            ' An empty Tag means the folder has not been listed yet.
            If enode.Tag.ToString = "" Then
                enode.Nodes.Clear()
                For Each strDir In System.IO.Directory.GetDirectories(enode.FullPath)
                    Node = New System.Windows.Forms.TreeNode
                    Node.Nodes.Add(New System.Windows.Forms.TreeNode("test"))
                    Node.Tag = ""
                    ' For example, "C:\Windows\System32" under "C:\Windows" becomes "System32".
                    Node.Text = Replace(strDir, enode.FullPath + "\", "", 1, -1, CompareMethod.Binary)
                    Node.ImageIndex = 1
                    Node.SelectedImageIndex = 1
                    enode.Nodes.Add(Node)
                Next
                enode.ImageIndex = 2
                enode.SelectedImageIndex = 2
                enode.Tag = "Filled"
            End If
        Catch Ex As Exception
            ' A folder that can't be listed is reported and stays empty, and the tree goes on.
            Dim tfe As New TFError(False)
            tfe.HandleError(Ex)
        End Try
    End Sub

    Private Sub tvDirs_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvDirs.AfterSelect
        Try
            strPath = e.Node.FullPath + "\"
            RaiseEvent SelectionChanged(Me, e.Node.FullPath + "\", New System.EventArgs())
        Catch Ex As Exception
            Err.Raise(100, "JSDirBrowser", Ex.Message)
        End Try
    End Sub

    Private Sub tvDirs_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvDirs.BeforeCollapse
        Try
            ' The node goes back to image 1. Its Tag stays "Filled", so a later expand keeps that
            ' image and does not list the folder again.
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        Catch Ex As Exception
            Err.Raise(100, "JSDirBrowser", Ex.Message)
        End Try
    End Sub

End Class
