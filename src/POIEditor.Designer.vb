<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POIEditor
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POIEditor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.LonTextBox = New System.Windows.Forms.MaskedTextBox
        Me.LatTextBox = New System.Windows.Forms.MaskedTextBox
        Me.LatLabel = New System.Windows.Forms.ComboBox
        Me.LonLabel = New System.Windows.Forms.ComboBox
        Me.CoordinatesGroupBox = New System.Windows.Forms.GroupBox
        Me.PasteButton = New System.Windows.Forms.Button
        Me.AltitudeLabel2 = New System.Windows.Forms.Label
        Me.AltitudeEditor = New System.Windows.Forms.NumericUpDown
        Me.AltLabel = New System.Windows.Forms.Label
        Me.DegMinSecButton = New System.Windows.Forms.RadioButton
        Me.DegMinButton = New System.Windows.Forms.RadioButton
        Me.DegButton = New System.Windows.Forms.RadioButton
        Me.LatitudeLabel = New System.Windows.Forms.Label
        Me.LongitudeLabel = New System.Windows.Forms.Label
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.NameLabel = New System.Windows.Forms.Label
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox
        Me.DecriptionLabel = New System.Windows.Forms.Label
        Me.GoogleEarthButton = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.StandardTabPage = New System.Windows.Forms.TabPage
        Me.IconGroupBox = New System.Windows.Forms.GroupBox
        Me.IconButton = New System.Windows.Forms.Button
        Me.AdvancedTabPage = New System.Windows.Forms.TabPage
        Me.XMLLabel = New System.Windows.Forms.Label
        Me.XMLTextBox = New System.Windows.Forms.TextBox
        Me.iGOTabPage = New System.Windows.Forms.TabPage
        Me.iGOTextBox = New System.Windows.Forms.TextBox
        Me.PasteButtonToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.CoordinatesGroupBox.SuspendLayout()
        CType(Me.AltitudeEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.StandardTabPage.SuspendLayout()
        Me.IconGroupBox.SuspendLayout()
        Me.AdvancedTabPage.SuspendLayout()
        Me.iGOTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'LonTextBox
        '
        Me.LonTextBox.Culture = New System.Globalization.CultureInfo("")
        Me.LonTextBox.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        resources.ApplyResources(Me.LonTextBox, "LonTextBox")
        Me.LonTextBox.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Overwrite
        Me.LonTextBox.Name = "LonTextBox"
        Me.LonTextBox.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'LatTextBox
        '
        Me.LatTextBox.Culture = New System.Globalization.CultureInfo("")
        Me.LatTextBox.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        resources.ApplyResources(Me.LatTextBox, "LatTextBox")
        Me.LatTextBox.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Overwrite
        Me.LatTextBox.Name = "LatTextBox"
        Me.LatTextBox.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'LatLabel
        '
        Me.LatLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.LatLabel, "LatLabel")
        Me.LatLabel.FormattingEnabled = True
        Me.LatLabel.Name = "LatLabel"
        Me.LatLabel.TabStop = False
        '
        'LonLabel
        '
        Me.LonLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.LonLabel, "LonLabel")
        Me.LonLabel.FormattingEnabled = True
        Me.LonLabel.Name = "LonLabel"
        Me.LonLabel.TabStop = False
        '
        'CoordinatesGroupBox
        '
        Me.CoordinatesGroupBox.Controls.Add(Me.PasteButton)
        Me.CoordinatesGroupBox.Controls.Add(Me.AltitudeLabel2)
        Me.CoordinatesGroupBox.Controls.Add(Me.AltitudeEditor)
        Me.CoordinatesGroupBox.Controls.Add(Me.AltLabel)
        Me.CoordinatesGroupBox.Controls.Add(Me.DegMinSecButton)
        Me.CoordinatesGroupBox.Controls.Add(Me.DegMinButton)
        Me.CoordinatesGroupBox.Controls.Add(Me.DegButton)
        Me.CoordinatesGroupBox.Controls.Add(Me.LatitudeLabel)
        Me.CoordinatesGroupBox.Controls.Add(Me.LongitudeLabel)
        Me.CoordinatesGroupBox.Controls.Add(Me.LonLabel)
        Me.CoordinatesGroupBox.Controls.Add(Me.LonTextBox)
        Me.CoordinatesGroupBox.Controls.Add(Me.LatLabel)
        Me.CoordinatesGroupBox.Controls.Add(Me.LatTextBox)
        resources.ApplyResources(Me.CoordinatesGroupBox, "CoordinatesGroupBox")
        Me.CoordinatesGroupBox.Name = "CoordinatesGroupBox"
        Me.CoordinatesGroupBox.TabStop = False
        '
        'PasteButton
        '
        resources.ApplyResources(Me.PasteButton, "PasteButton")
        Me.PasteButton.Name = "PasteButton"
        Me.PasteButton.UseVisualStyleBackColor = True
        '
        'AltitudeLabel2
        '
        resources.ApplyResources(Me.AltitudeLabel2, "AltitudeLabel2")
        Me.AltitudeLabel2.Name = "AltitudeLabel2"
        '
        'AltitudeEditor
        '
        resources.ApplyResources(Me.AltitudeEditor, "AltitudeEditor")
        Me.AltitudeEditor.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.AltitudeEditor.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.AltitudeEditor.Name = "AltitudeEditor"
        '
        'AltLabel
        '
        resources.ApplyResources(Me.AltLabel, "AltLabel")
        Me.AltLabel.Name = "AltLabel"
        '
        'DegMinSecButton
        '
        resources.ApplyResources(Me.DegMinSecButton, "DegMinSecButton")
        Me.DegMinSecButton.Name = "DegMinSecButton"
        Me.DegMinSecButton.TabStop = True
        Me.DegMinSecButton.UseVisualStyleBackColor = True
        '
        'DegMinButton
        '
        resources.ApplyResources(Me.DegMinButton, "DegMinButton")
        Me.DegMinButton.Name = "DegMinButton"
        Me.DegMinButton.TabStop = True
        Me.DegMinButton.UseVisualStyleBackColor = True
        '
        'DegButton
        '
        resources.ApplyResources(Me.DegButton, "DegButton")
        Me.DegButton.Name = "DegButton"
        Me.DegButton.TabStop = True
        Me.DegButton.UseVisualStyleBackColor = True
        '
        'LatitudeLabel
        '
        resources.ApplyResources(Me.LatitudeLabel, "LatitudeLabel")
        Me.LatitudeLabel.Name = "LatitudeLabel"
        '
        'LongitudeLabel
        '
        resources.ApplyResources(Me.LongitudeLabel, "LongitudeLabel")
        Me.LongitudeLabel.Name = "LongitudeLabel"
        '
        'NameTextBox
        '
        resources.ApplyResources(Me.NameTextBox, "NameTextBox")
        Me.NameTextBox.Name = "NameTextBox"
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "NameLabel")
        Me.NameLabel.Name = "NameLabel"
        '
        'DescriptionTextBox
        '
        resources.ApplyResources(Me.DescriptionTextBox, "DescriptionTextBox")
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        '
        'DecriptionLabel
        '
        resources.ApplyResources(Me.DecriptionLabel, "DecriptionLabel")
        Me.DecriptionLabel.Name = "DecriptionLabel"
        '
        'GoogleEarthButton
        '
        resources.ApplyResources(Me.GoogleEarthButton, "GoogleEarthButton")
        Me.GoogleEarthButton.Name = "GoogleEarthButton"
        Me.GoogleEarthButton.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.StandardTabPage)
        Me.TabControl1.Controls.Add(Me.AdvancedTabPage)
        Me.TabControl1.Controls.Add(Me.iGOTabPage)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'StandardTabPage
        '
        Me.StandardTabPage.Controls.Add(Me.IconGroupBox)
        Me.StandardTabPage.Controls.Add(Me.NameLabel)
        Me.StandardTabPage.Controls.Add(Me.CoordinatesGroupBox)
        Me.StandardTabPage.Controls.Add(Me.DecriptionLabel)
        Me.StandardTabPage.Controls.Add(Me.NameTextBox)
        Me.StandardTabPage.Controls.Add(Me.DescriptionTextBox)
        resources.ApplyResources(Me.StandardTabPage, "StandardTabPage")
        Me.StandardTabPage.Name = "StandardTabPage"
        Me.StandardTabPage.UseVisualStyleBackColor = True
        '
        'IconGroupBox
        '
        Me.IconGroupBox.Controls.Add(Me.IconButton)
        resources.ApplyResources(Me.IconGroupBox, "IconGroupBox")
        Me.IconGroupBox.Name = "IconGroupBox"
        Me.IconGroupBox.TabStop = False
        '
        'IconButton
        '
        Me.IconButton.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.IconButton, "IconButton")
        Me.IconButton.Name = "IconButton"
        Me.IconButton.UseVisualStyleBackColor = True
        '
        'AdvancedTabPage
        '
        Me.AdvancedTabPage.Controls.Add(Me.XMLLabel)
        Me.AdvancedTabPage.Controls.Add(Me.XMLTextBox)
        resources.ApplyResources(Me.AdvancedTabPage, "AdvancedTabPage")
        Me.AdvancedTabPage.Name = "AdvancedTabPage"
        Me.AdvancedTabPage.UseVisualStyleBackColor = True
        '
        'XMLLabel
        '
        resources.ApplyResources(Me.XMLLabel, "XMLLabel")
        Me.XMLLabel.Name = "XMLLabel"
        '
        'XMLTextBox
        '
        resources.ApplyResources(Me.XMLTextBox, "XMLTextBox")
        Me.XMLTextBox.Name = "XMLTextBox"
        Me.XMLTextBox.ReadOnly = True
        '
        'iGOTabPage
        '
        Me.iGOTabPage.Controls.Add(Me.iGOTextBox)
        resources.ApplyResources(Me.iGOTabPage, "iGOTabPage")
        Me.iGOTabPage.Name = "iGOTabPage"
        Me.iGOTabPage.UseVisualStyleBackColor = True
        '
        'iGOTextBox
        '
        resources.ApplyResources(Me.iGOTextBox, "iGOTextBox")
        Me.iGOTextBox.Name = "iGOTextBox"
        Me.iGOTextBox.ReadOnly = True
        '
        'POIEditor
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GoogleEarthButton)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POIEditor"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.CoordinatesGroupBox.ResumeLayout(False)
        Me.CoordinatesGroupBox.PerformLayout()
        CType(Me.AltitudeEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.StandardTabPage.ResumeLayout(False)
        Me.StandardTabPage.PerformLayout()
        Me.IconGroupBox.ResumeLayout(False)
        Me.AdvancedTabPage.ResumeLayout(False)
        Me.AdvancedTabPage.PerformLayout()
        Me.iGOTabPage.ResumeLayout(False)
        Me.iGOTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LonTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LatTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LatLabel As System.Windows.Forms.ComboBox
    Friend WithEvents LonLabel As System.Windows.Forms.ComboBox
    Friend WithEvents CoordinatesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LongitudeLabel As System.Windows.Forms.Label
    Friend WithEvents LatitudeLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DecriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DegButton As System.Windows.Forms.RadioButton
    Friend WithEvents DegMinSecButton As System.Windows.Forms.RadioButton
    Friend WithEvents DegMinButton As System.Windows.Forms.RadioButton
    Friend WithEvents AltitudeLabel2 As System.Windows.Forms.Label
    Friend WithEvents AltitudeEditor As System.Windows.Forms.NumericUpDown
    Friend WithEvents AltLabel As System.Windows.Forms.Label
    Friend WithEvents GoogleEarthButton As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents StandardTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AdvancedTabPage As System.Windows.Forms.TabPage
    Friend WithEvents XMLLabel As System.Windows.Forms.Label
    Friend WithEvents XMLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents iGOTabPage As System.Windows.Forms.TabPage
    Friend WithEvents iGOTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IconGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents IconButton As System.Windows.Forms.Button
    Friend WithEvents PasteButton As System.Windows.Forms.Button
    Friend WithEvents PasteButtonToolTip As System.Windows.Forms.ToolTip

End Class
