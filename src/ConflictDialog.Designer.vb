<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConflictDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConflictDialog))
        Me.ConflictLabel = New System.Windows.Forms.Label
        Me.ExistingGroupBox = New System.Windows.Forms.GroupBox
        Me.ExistingPosition = New System.Windows.Forms.Label
        Me.ExistingDescription = New System.Windows.Forms.Label
        Me.ExistingName = New System.Windows.Forms.Label
        Me.ExistingIcon = New System.Windows.Forms.PictureBox
        Me.ImportedGroupBox = New System.Windows.Forms.GroupBox
        Me.ImportedPosition = New System.Windows.Forms.Label
        Me.ImportedDescription = New System.Windows.Forms.Label
        Me.ImportedName = New System.Windows.Forms.Label
        Me.ImportedIcon = New System.Windows.Forms.PictureBox
        Me.ExistingButton = New System.Windows.Forms.Button
        Me.ImportedButton = New System.Windows.Forms.Button
        Me.MergeButton = New System.Windows.Forms.Button
        Me.AlwaysCheckBox = New System.Windows.Forms.CheckBox
        Me.ExistingGroupBox.SuspendLayout()
        CType(Me.ExistingIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImportedGroupBox.SuspendLayout()
        CType(Me.ImportedIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConflictLabel
        '
        Me.ConflictLabel.AccessibleDescription = Nothing
        Me.ConflictLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.ConflictLabel, "ConflictLabel")
        Me.ConflictLabel.Font = Nothing
        Me.ConflictLabel.Name = "ConflictLabel"
        '
        'ExistingGroupBox
        '
        Me.ExistingGroupBox.AccessibleDescription = Nothing
        Me.ExistingGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingGroupBox, "ExistingGroupBox")
        Me.ExistingGroupBox.BackgroundImage = Nothing
        Me.ExistingGroupBox.Controls.Add(Me.ExistingPosition)
        Me.ExistingGroupBox.Controls.Add(Me.ExistingDescription)
        Me.ExistingGroupBox.Controls.Add(Me.ExistingName)
        Me.ExistingGroupBox.Controls.Add(Me.ExistingIcon)
        Me.ExistingGroupBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExistingGroupBox.Font = Nothing
        Me.ExistingGroupBox.Name = "ExistingGroupBox"
        Me.ExistingGroupBox.TabStop = False
        '
        'ExistingPosition
        '
        Me.ExistingPosition.AccessibleDescription = Nothing
        Me.ExistingPosition.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingPosition, "ExistingPosition")
        Me.ExistingPosition.Font = Nothing
        Me.ExistingPosition.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ExistingPosition.Name = "ExistingPosition"
        '
        'ExistingDescription
        '
        Me.ExistingDescription.AccessibleDescription = Nothing
        Me.ExistingDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingDescription, "ExistingDescription")
        Me.ExistingDescription.AutoEllipsis = True
        Me.ExistingDescription.Font = Nothing
        Me.ExistingDescription.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ExistingDescription.Name = "ExistingDescription"
        '
        'ExistingName
        '
        Me.ExistingName.AccessibleDescription = Nothing
        Me.ExistingName.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingName, "ExistingName")
        Me.ExistingName.AutoEllipsis = True
        Me.ExistingName.Name = "ExistingName"
        '
        'ExistingIcon
        '
        Me.ExistingIcon.AccessibleDescription = Nothing
        Me.ExistingIcon.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingIcon, "ExistingIcon")
        Me.ExistingIcon.BackgroundImage = Nothing
        Me.ExistingIcon.Font = Nothing
        Me.ExistingIcon.ImageLocation = Nothing
        Me.ExistingIcon.Name = "ExistingIcon"
        Me.ExistingIcon.TabStop = False
        '
        'ImportedGroupBox
        '
        Me.ImportedGroupBox.AccessibleDescription = Nothing
        Me.ImportedGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedGroupBox, "ImportedGroupBox")
        Me.ImportedGroupBox.BackgroundImage = Nothing
        Me.ImportedGroupBox.Controls.Add(Me.ImportedPosition)
        Me.ImportedGroupBox.Controls.Add(Me.ImportedDescription)
        Me.ImportedGroupBox.Controls.Add(Me.ImportedName)
        Me.ImportedGroupBox.Controls.Add(Me.ImportedIcon)
        Me.ImportedGroupBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImportedGroupBox.Font = Nothing
        Me.ImportedGroupBox.Name = "ImportedGroupBox"
        Me.ImportedGroupBox.TabStop = False
        '
        'ImportedPosition
        '
        Me.ImportedPosition.AccessibleDescription = Nothing
        Me.ImportedPosition.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedPosition, "ImportedPosition")
        Me.ImportedPosition.Font = Nothing
        Me.ImportedPosition.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ImportedPosition.Name = "ImportedPosition"
        '
        'ImportedDescription
        '
        Me.ImportedDescription.AccessibleDescription = Nothing
        Me.ImportedDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedDescription, "ImportedDescription")
        Me.ImportedDescription.AutoEllipsis = True
        Me.ImportedDescription.Font = Nothing
        Me.ImportedDescription.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ImportedDescription.Name = "ImportedDescription"
        '
        'ImportedName
        '
        Me.ImportedName.AccessibleDescription = Nothing
        Me.ImportedName.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedName, "ImportedName")
        Me.ImportedName.AutoEllipsis = True
        Me.ImportedName.Name = "ImportedName"
        '
        'ImportedIcon
        '
        Me.ImportedIcon.AccessibleDescription = Nothing
        Me.ImportedIcon.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedIcon, "ImportedIcon")
        Me.ImportedIcon.BackgroundImage = Nothing
        Me.ImportedIcon.Font = Nothing
        Me.ImportedIcon.ImageLocation = Nothing
        Me.ImportedIcon.Name = "ImportedIcon"
        Me.ImportedIcon.TabStop = False
        '
        'ExistingButton
        '
        Me.ExistingButton.AccessibleDescription = Nothing
        Me.ExistingButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ExistingButton, "ExistingButton")
        Me.ExistingButton.BackgroundImage = Nothing
        Me.ExistingButton.Font = Nothing
        Me.ExistingButton.Name = "ExistingButton"
        Me.ExistingButton.UseVisualStyleBackColor = True
        '
        'ImportedButton
        '
        Me.ImportedButton.AccessibleDescription = Nothing
        Me.ImportedButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ImportedButton, "ImportedButton")
        Me.ImportedButton.BackgroundImage = Nothing
        Me.ImportedButton.Font = Nothing
        Me.ImportedButton.Name = "ImportedButton"
        Me.ImportedButton.UseVisualStyleBackColor = True
        '
        'MergeButton
        '
        Me.MergeButton.AccessibleDescription = Nothing
        Me.MergeButton.AccessibleName = Nothing
        resources.ApplyResources(Me.MergeButton, "MergeButton")
        Me.MergeButton.BackgroundImage = Nothing
        Me.MergeButton.Font = Nothing
        Me.MergeButton.Name = "MergeButton"
        Me.MergeButton.UseVisualStyleBackColor = True
        '
        'AlwaysCheckBox
        '
        Me.AlwaysCheckBox.AccessibleDescription = Nothing
        Me.AlwaysCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.AlwaysCheckBox, "AlwaysCheckBox")
        Me.AlwaysCheckBox.BackgroundImage = Nothing
        Me.AlwaysCheckBox.Font = Nothing
        Me.AlwaysCheckBox.Name = "AlwaysCheckBox"
        Me.AlwaysCheckBox.UseVisualStyleBackColor = True
        '
        'ConflictDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.AlwaysCheckBox)
        Me.Controls.Add(Me.MergeButton)
        Me.Controls.Add(Me.ImportedButton)
        Me.Controls.Add(Me.ExistingButton)
        Me.Controls.Add(Me.ImportedGroupBox)
        Me.Controls.Add(Me.ExistingGroupBox)
        Me.Controls.Add(Me.ConflictLabel)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConflictDialog"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ExistingGroupBox.ResumeLayout(False)
        Me.ExistingGroupBox.PerformLayout()
        CType(Me.ExistingIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImportedGroupBox.ResumeLayout(False)
        Me.ImportedGroupBox.PerformLayout()
        CType(Me.ImportedIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ConflictLabel As System.Windows.Forms.Label
    Friend WithEvents ExistingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ImportedGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ExistingIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ExistingDescription As System.Windows.Forms.Label
    Friend WithEvents ExistingName As System.Windows.Forms.Label
    Friend WithEvents ImportedDescription As System.Windows.Forms.Label
    Friend WithEvents ImportedName As System.Windows.Forms.Label
    Friend WithEvents ImportedIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ExistingPosition As System.Windows.Forms.Label
    Friend WithEvents ImportedPosition As System.Windows.Forms.Label
    Friend WithEvents ExistingButton As System.Windows.Forms.Button
    Friend WithEvents ImportedButton As System.Windows.Forms.Button
    Friend WithEvents MergeButton As System.Windows.Forms.Button
    Friend WithEvents AlwaysCheckBox As System.Windows.Forms.CheckBox
End Class
