<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.SyncTabPage = New System.Windows.Forms.TabPage
        Me.iGODBGroupBox = New System.Windows.Forms.GroupBox
        Me.BrowseDBFolderButton = New System.Windows.Forms.Button
        Me.iGODBFolder = New System.Windows.Forms.TextBox
        Me.iGODBLabel = New System.Windows.Forms.Label
        Me.SyncGroupBox = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ConflictMergeRadioButton = New System.Windows.Forms.RadioButton
        Me.ConflictAskRadioButton = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.AutoSyncCheckBox = New System.Windows.Forms.CheckBox
        Me.LanguageTabPage = New System.Windows.Forms.TabPage
        Me.LanguageGroupBox = New System.Windows.Forms.GroupBox
        Me.LanguageLabel = New System.Windows.Forms.Label
        Me.LanguageComboBox = New System.Windows.Forms.ComboBox
        Me.LanguageWarningLabel = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SyncTabPage.SuspendLayout()
        Me.iGODBGroupBox.SuspendLayout()
        Me.SyncGroupBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.LanguageTabPage.SuspendLayout()
        Me.LanguageGroupBox.SuspendLayout()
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
        'TabControl1
        '
        Me.TabControl1.AccessibleDescription = Nothing
        Me.TabControl1.AccessibleName = Nothing
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackgroundImage = Nothing
        Me.TabControl1.Controls.Add(Me.SyncTabPage)
        Me.TabControl1.Controls.Add(Me.LanguageTabPage)
        Me.TabControl1.Font = Nothing
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'SyncTabPage
        '
        Me.SyncTabPage.AccessibleDescription = Nothing
        Me.SyncTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.SyncTabPage, "SyncTabPage")
        Me.SyncTabPage.BackgroundImage = Nothing
        Me.SyncTabPage.Controls.Add(Me.iGODBGroupBox)
        Me.SyncTabPage.Controls.Add(Me.SyncGroupBox)
        Me.SyncTabPage.Font = Nothing
        Me.SyncTabPage.Name = "SyncTabPage"
        Me.SyncTabPage.UseVisualStyleBackColor = True
        '
        'iGODBGroupBox
        '
        Me.iGODBGroupBox.AccessibleDescription = Nothing
        Me.iGODBGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.iGODBGroupBox, "iGODBGroupBox")
        Me.iGODBGroupBox.BackgroundImage = Nothing
        Me.iGODBGroupBox.Controls.Add(Me.BrowseDBFolderButton)
        Me.iGODBGroupBox.Controls.Add(Me.iGODBFolder)
        Me.iGODBGroupBox.Controls.Add(Me.iGODBLabel)
        Me.iGODBGroupBox.Font = Nothing
        Me.iGODBGroupBox.Name = "iGODBGroupBox"
        Me.iGODBGroupBox.TabStop = False
        '
        'BrowseDBFolderButton
        '
        Me.BrowseDBFolderButton.AccessibleDescription = Nothing
        Me.BrowseDBFolderButton.AccessibleName = Nothing
        resources.ApplyResources(Me.BrowseDBFolderButton, "BrowseDBFolderButton")
        Me.BrowseDBFolderButton.BackgroundImage = Nothing
        Me.BrowseDBFolderButton.Font = Nothing
        Me.BrowseDBFolderButton.Name = "BrowseDBFolderButton"
        Me.BrowseDBFolderButton.UseVisualStyleBackColor = True
        '
        'iGODBFolder
        '
        Me.iGODBFolder.AccessibleDescription = Nothing
        Me.iGODBFolder.AccessibleName = Nothing
        resources.ApplyResources(Me.iGODBFolder, "iGODBFolder")
        Me.iGODBFolder.BackgroundImage = Nothing
        Me.iGODBFolder.Font = Nothing
        Me.iGODBFolder.Name = "iGODBFolder"
        Me.iGODBFolder.ReadOnly = True
        '
        'iGODBLabel
        '
        Me.iGODBLabel.AccessibleDescription = Nothing
        Me.iGODBLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.iGODBLabel, "iGODBLabel")
        Me.iGODBLabel.Font = Nothing
        Me.iGODBLabel.Name = "iGODBLabel"
        '
        'SyncGroupBox
        '
        Me.SyncGroupBox.AccessibleDescription = Nothing
        Me.SyncGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SyncGroupBox, "SyncGroupBox")
        Me.SyncGroupBox.BackgroundImage = Nothing
        Me.SyncGroupBox.Controls.Add(Me.Panel2)
        Me.SyncGroupBox.Controls.Add(Me.Label1)
        Me.SyncGroupBox.Controls.Add(Me.AutoSyncCheckBox)
        Me.SyncGroupBox.Font = Nothing
        Me.SyncGroupBox.Name = "SyncGroupBox"
        Me.SyncGroupBox.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.AccessibleDescription = Nothing
        Me.Panel2.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackgroundImage = Nothing
        Me.Panel2.Controls.Add(Me.ConflictMergeRadioButton)
        Me.Panel2.Controls.Add(Me.ConflictAskRadioButton)
        Me.Panel2.Font = Nothing
        Me.Panel2.Name = "Panel2"
        '
        'ConflictMergeRadioButton
        '
        Me.ConflictMergeRadioButton.AccessibleDescription = Nothing
        Me.ConflictMergeRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ConflictMergeRadioButton, "ConflictMergeRadioButton")
        Me.ConflictMergeRadioButton.BackgroundImage = Nothing
        Me.ConflictMergeRadioButton.Font = Nothing
        Me.ConflictMergeRadioButton.Name = "ConflictMergeRadioButton"
        Me.ConflictMergeRadioButton.TabStop = True
        Me.ConflictMergeRadioButton.UseVisualStyleBackColor = True
        '
        'ConflictAskRadioButton
        '
        Me.ConflictAskRadioButton.AccessibleDescription = Nothing
        Me.ConflictAskRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ConflictAskRadioButton, "ConflictAskRadioButton")
        Me.ConflictAskRadioButton.BackgroundImage = Nothing
        Me.ConflictAskRadioButton.Font = Nothing
        Me.ConflictAskRadioButton.Name = "ConflictAskRadioButton"
        Me.ConflictAskRadioButton.TabStop = True
        Me.ConflictAskRadioButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'AutoSyncCheckBox
        '
        Me.AutoSyncCheckBox.AccessibleDescription = Nothing
        Me.AutoSyncCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.AutoSyncCheckBox, "AutoSyncCheckBox")
        Me.AutoSyncCheckBox.BackgroundImage = Nothing
        Me.AutoSyncCheckBox.Font = Nothing
        Me.AutoSyncCheckBox.Name = "AutoSyncCheckBox"
        Me.AutoSyncCheckBox.UseVisualStyleBackColor = True
        '
        'LanguageTabPage
        '
        Me.LanguageTabPage.AccessibleDescription = Nothing
        Me.LanguageTabPage.AccessibleName = Nothing
        resources.ApplyResources(Me.LanguageTabPage, "LanguageTabPage")
        Me.LanguageTabPage.BackgroundImage = Nothing
        Me.LanguageTabPage.Controls.Add(Me.LanguageGroupBox)
        Me.LanguageTabPage.Font = Nothing
        Me.LanguageTabPage.Name = "LanguageTabPage"
        Me.LanguageTabPage.UseVisualStyleBackColor = True
        '
        'LanguageGroupBox
        '
        Me.LanguageGroupBox.AccessibleDescription = Nothing
        Me.LanguageGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LanguageGroupBox, "LanguageGroupBox")
        Me.LanguageGroupBox.BackgroundImage = Nothing
        Me.LanguageGroupBox.Controls.Add(Me.LanguageLabel)
        Me.LanguageGroupBox.Controls.Add(Me.LanguageComboBox)
        Me.LanguageGroupBox.Controls.Add(Me.LanguageWarningLabel)
        Me.LanguageGroupBox.Font = Nothing
        Me.LanguageGroupBox.Name = "LanguageGroupBox"
        Me.LanguageGroupBox.TabStop = False
        '
        'LanguageLabel
        '
        Me.LanguageLabel.AccessibleDescription = Nothing
        Me.LanguageLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.LanguageLabel, "LanguageLabel")
        Me.LanguageLabel.Font = Nothing
        Me.LanguageLabel.Name = "LanguageLabel"
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.AccessibleDescription = Nothing
        Me.LanguageComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LanguageComboBox, "LanguageComboBox")
        Me.LanguageComboBox.BackgroundImage = Nothing
        Me.LanguageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageComboBox.Font = Nothing
        Me.LanguageComboBox.FormattingEnabled = True
        Me.LanguageComboBox.Name = "LanguageComboBox"
        '
        'LanguageWarningLabel
        '
        Me.LanguageWarningLabel.AccessibleDescription = Nothing
        Me.LanguageWarningLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.LanguageWarningLabel, "LanguageWarningLabel")
        Me.LanguageWarningLabel.Font = Nothing
        Me.LanguageWarningLabel.ForeColor = System.Drawing.Color.Maroon
        Me.LanguageWarningLabel.Name = "LanguageWarningLabel"
        '
        'OptionsDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.SyncTabPage.ResumeLayout(False)
        Me.iGODBGroupBox.ResumeLayout(False)
        Me.iGODBGroupBox.PerformLayout()
        Me.SyncGroupBox.ResumeLayout(False)
        Me.SyncGroupBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.LanguageTabPage.ResumeLayout(False)
        Me.LanguageGroupBox.ResumeLayout(False)
        Me.LanguageGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents LanguageTabPage As System.Windows.Forms.TabPage
    Friend WithEvents LanguageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LanguageWarningLabel As System.Windows.Forms.Label
    Friend WithEvents LanguageGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SyncTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SyncGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ConflictMergeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ConflictAskRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AutoSyncCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LanguageLabel As System.Windows.Forms.Label
    Friend WithEvents iGODBGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BrowseDBFolderButton As System.Windows.Forms.Button
    Friend WithEvents iGODBFolder As System.Windows.Forms.TextBox
    Friend WithEvents iGODBLabel As System.Windows.Forms.Label
End Class
