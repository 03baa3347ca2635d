<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TracksDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TracksDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TracksListbox = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.DBFileName = New System.Windows.Forms.TextBox
        Me.chkFile = New System.Windows.Forms.RadioButton
        Me.chkActiveSync = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'TracksListbox
        '
        Me.TracksListbox.AccessibleDescription = Nothing
        Me.TracksListbox.AccessibleName = Nothing
        resources.ApplyResources(Me.TracksListbox, "TracksListbox")
        Me.TracksListbox.BackgroundImage = Nothing
        Me.TracksListbox.Font = Nothing
        Me.TracksListbox.FormattingEnabled = True
        Me.TracksListbox.Name = "TracksListbox"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.BrowseButton)
        Me.GroupBox1.Controls.Add(Me.DBFileName)
        Me.GroupBox1.Controls.Add(Me.chkFile)
        Me.GroupBox1.Controls.Add(Me.chkActiveSync)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'BrowseButton
        '
        Me.BrowseButton.AccessibleDescription = Nothing
        Me.BrowseButton.AccessibleName = Nothing
        resources.ApplyResources(Me.BrowseButton, "BrowseButton")
        Me.BrowseButton.BackgroundImage = Nothing
        Me.BrowseButton.Font = Nothing
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'DBFileName
        '
        Me.DBFileName.AccessibleDescription = Nothing
        Me.DBFileName.AccessibleName = Nothing
        resources.ApplyResources(Me.DBFileName, "DBFileName")
        Me.DBFileName.BackgroundImage = Nothing
        Me.DBFileName.Font = Nothing
        Me.DBFileName.Name = "DBFileName"
        '
        'chkFile
        '
        Me.chkFile.AccessibleDescription = Nothing
        Me.chkFile.AccessibleName = Nothing
        resources.ApplyResources(Me.chkFile, "chkFile")
        Me.chkFile.BackgroundImage = Nothing
        Me.chkFile.Font = Nothing
        Me.chkFile.Name = "chkFile"
        Me.chkFile.TabStop = True
        Me.chkFile.UseVisualStyleBackColor = True
        '
        'chkActiveSync
        '
        Me.chkActiveSync.AccessibleDescription = Nothing
        Me.chkActiveSync.AccessibleName = Nothing
        resources.ApplyResources(Me.chkActiveSync, "chkActiveSync")
        Me.chkActiveSync.BackgroundImage = Nothing
        Me.chkActiveSync.Font = Nothing
        Me.chkActiveSync.Name = "chkActiveSync"
        Me.chkActiveSync.TabStop = True
        Me.chkActiveSync.UseVisualStyleBackColor = True
        '
        'TracksDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TracksListbox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TracksDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TracksListbox As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents DBFileName As System.Windows.Forms.TextBox
    Friend WithEvents chkFile As System.Windows.Forms.RadioButton
    Friend WithEvents chkActiveSync As System.Windows.Forms.RadioButton

End Class
