''' <summary>
''' Lets the user pick a folder that holds an iGO database on a device reached through the
''' ActiveSync connection. The tree fills lazily: each folder node starts with a grey placeholder
''' child and Tag False, and expanding it calls LoadSubFolders, which asks the connection for the
''' subfolders, marks those holding a database, drops the placeholder and sets Tag True. Device
''' paths come from a node's FullPath with the root's text cut off, so a path of root, Storage Card,
''' iGO becomes \Storage Card\iGO\. OK is enabled only on a folder the connection reports as holding
''' a database, and piGODBPath carries the result out, starting as the path passed in.
''' </summary>
Public Class DeviceFolderBrowserDialog

    Private pMX As MainExplorer
        Private pAS As ActiveSyncConnection
        Private pRoot As TreeNode
        ''' <summary>
        ''' Holds the constructor's path until OK replaces it with the selected folder's path, in
        ''' the same backslash-ended form, when that folder holds a database; a node matching it is
        ''' selected while loading.
        ''' </summary>
        Public piGODBPath As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The result is OK even with no selection or when the folder check returns False, leaving
        ' piGODBPath unchanged; only a connection error turns it into Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
            If Not IsNothing(FolderTree.SelectedNode) Then
                Try
                    If pAS.FolderContainsiGODB(FolderTree.SelectedNode.FullPath.Substring(FolderTree.SelectedNode.FullPath.IndexOf("\")) & "\") Then
                        piGODBPath = FolderTree.SelectedNode.FullPath.Substring(FolderTree.SelectedNode.FullPath.IndexOf("\")) & "\"
                    End If
                Catch ex As Exception
                    pMX.ShowError(pMX.RM.GetString("ActiveSync_Error"))
                    DialogResult = Windows.Forms.DialogResult.Cancel
                End Try
            End If

        Close()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub


        Public Sub New(ByVal MX As MainExplorer, ByVal iGODBPath As String)
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            pMX = MX
            pAS = pMX.ActiveSync
            piGODBPath = iGODBPath
            ' Add any initialization after the InitializeComponent() call.
        End Sub

        Private Sub DeviceFolderBrowserDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The dialog closes at once unless the connection is in one of the three connected
            ' states; the remaining Load steps still run.
            If Not (pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.Connected Or pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.iGOFound Or pMX.ActiveSync.State = ActiveSyncConnection.ConnectionStates.iGONotFound) Then
                Me.Close()
            End If
            pRoot = New TreeNode
            ' The root has an empty name and stands for the device itself; its text is the part
            ' cut from every FullPath.
            pRoot.Name = ""
            pRoot.Text = pMX.RM.GetString("DeviceFolderBrowserDialog_RootNode")
            pRoot.ImageIndex = 1
            pRoot.SelectedImageIndex = 1
            FolderTree.Nodes.Add(pRoot)
        End Sub

        Private Sub DeviceFolderBrowserDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
            Dim pItem As String
            Dim pSubFolders As ArrayList
            Dim pNode As TreeNode
            Dim pDummyNode As TreeNode
            'Beim Öffnen Root-Ebene laden
            Try
                ' The device's top folders are listed on showing; after an error the tree keeps
                ' only the root.
                pSubFolders = pAS.LoadSubFolders("\")
            Catch ex As Exception
                pMX.ShowError(pMX.RM.GetString("ActiveSync_Error"))
                pSubFolders = New ArrayList
            End Try

            ' Tag True marks the root as loaded, so expanding it never calls LoadSubFolders.
            pRoot.Tag = True
            ' Nothing is selected yet, so OK starts disabled until AfterSelect finds a database
            ' folder.
            Me.OK_Button.Enabled = False
            Try
                For Each pItem In pSubFolders
                    pNode = New TreeNode
                    pNode.Name = pItem
                    pNode.Text = pItem
                    pNode.ImageIndex = 0
                    pNode.SelectedImageIndex = 0
                    pNode.Tag = False
                    pRoot.Nodes.Add(pNode)

                    ' Image 2 marks a folder the connection reports as holding a database; the
                    ' node is added first so its FullPath includes the root.
                    If pAS.FolderContainsiGODB(pNode.FullPath.Substring(pNode.FullPath.IndexOf("\")) & "\") Then
                        pNode.ImageIndex = 2
                        pNode.SelectedImageIndex = 2
                    Else
                        pNode.ImageIndex = 0
                        pNode.SelectedImageIndex = 0
                    End If

                    'Dummy einfügen
                    pDummyNode = New TreeNode
                    ' The placeholder makes the node expandable before its subfolders are known;
                    ' LoadSubFolders removes it at index 0.
                    pDummyNode.Name = "..."
                    pDummyNode.Text = pMX.RM.GetString("DeviceFolderBrowserDialog_PleaseWait")
                    pDummyNode.ForeColor = Color.Gray
                    pDummyNode.ImageIndex = 3
                    pNode.Nodes.Add(pDummyNode)

                Next
            Catch ex As Exception
                pMX.ShowError(pMX.RM.GetString("ActiveSync_Error"))
            End Try
            pRoot.Expand()
        End Sub

        Private Function LoadSubFolders(ByVal tNode As TreeNode) As Boolean
            Dim pItem As String
            Dim pSubFolders As ArrayList
            Dim pNode As TreeNode
            Dim pDummyNode As TreeNode
            Dim fPath As String
            ' A node iGO under Storage Card gives \Storage Card\iGO\, the form used by the
            ' connection and by piGODBPath.
            fPath = tNode.FullPath.Substring(tNode.FullPath.IndexOf("\")) & "\"

            'Unterverzeichnisse laden
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Try
                pSubFolders = pAS.LoadSubFolders(fPath)
                For Each pItem In pSubFolders
                    pNode = New TreeNode
                    pNode.Name = pItem
                    pNode.Text = pItem
                    pNode.Tag = False
                    tNode.Nodes.Add(pNode)
                    If pAS.FolderContainsiGODB(pNode.FullPath.Substring(pNode.FullPath.IndexOf("\")) & "\") Then
                        pNode.ImageIndex = 2
                        pNode.SelectedImageIndex = 2
                    Else
                        pNode.ImageIndex = 0
                        pNode.SelectedImageIndex = 0
                    End If

                    ' When a new node matches piGODBPath it is selected, the ancestors above the
                    ' first level are expanded and the node is scrolled into view, so the dialog
                    ' reopens at the earlier choice.
                    If pNode.FullPath.Substring(pNode.FullPath.IndexOf("\")) & "\" = piGODBPath Then
                        FolderTree.SelectedNode = pNode
                        Dim pParent As TreeNode
                        pParent = pNode.Parent
                        Do While pParent.Level > 1
                            pParent.Expand()
                            pParent = pParent.Parent
                        Loop
                        pNode.EnsureVisible()
                    End If

                    'Dummy einfügen
                    pDummyNode = New TreeNode
                    pDummyNode.Name = "..."
                    pDummyNode.Text = pMX.RM.GetString("DeviceFolderBrowserDialog_PleaseWait")
                    pDummyNode.ForeColor = Color.Gray
                    pDummyNode.ImageIndex = 3
                    pNode.Nodes.Add(pDummyNode)

                Next
                ' Set only after every subfolder is added; after an error Tag stays False.
                tNode.Tag = True
            Catch ex As Exception
                pMX.ShowError(pMX.RM.GetString("ActiveSync_Error"))
                pSubFolders = New ArrayList
                ' Folders listed before the error go with the placeholder, so none is listed twice.
                Do While tNode.Nodes.Count > 1
                    tNode.Nodes.RemoveAt(1)
                Loop
            End Try
            ' The placeholder is always the first child, since new nodes are added after it.
            tNode.Nodes.RemoveAt(0)
            Me.Cursor = Windows.Forms.Cursors.Default
            ' True when at least one subfolder was found; after an error the list is reset, so
            ' False.
            Return (pSubFolders.Count > 0)
        End Function

        Private Sub FolderTree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTree.AfterExpand
            If Not e.Node.Tag Then
                ' DoEvents lets pending messages, such as the repaint of the expanded node, run
                ' before the device call holds up the UI thread.
                My.Application.DoEvents()
                LoadSubFolders(e.Node)
            End If
        End Sub

        Private Sub FolderTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTree.AfterSelect
            Me.OK_Button.Enabled = False
            Try
                If Not IsNothing(e.Node) Then
                    'Wählbare Pfade sind erst alle angezeigten Ordner
                    If e.Node.Level = 0 Then Exit Sub
                    With e.Node
                        If pAS.FolderContainsiGODB(.FullPath.Substring(.FullPath.IndexOf("\")) & "\") Then
                            Me.OK_Button.Enabled = True
                        End If
                    End With
                End If
            Catch ex As Exception
                pMX.ShowError(pMX.RM.GetString("ActiveSync_Error"))
            End Try
        End Sub

        Private Sub FolderTree_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTree.BeforeCollapse
            ' Collapsing the root at level 0 is cancelled so the top folders stay visible.
            e.Cancel = e.Node.Level = 0 'Dann Root   
        End Sub


End Class
