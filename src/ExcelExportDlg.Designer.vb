<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelExportDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcelExportDlg))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Worksheets = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.UseFirstRowAsColumnNames = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ColumnsPanel = New System.Windows.Forms.Panel()
        Me.FolderColumn = New System.Windows.Forms.ComboBox()
        Me.LonColumn = New System.Windows.Forms.ComboBox()
        Me.LatColumn = New System.Windows.Forms.ComboBox()
        Me.AltColumn = New System.Windows.Forms.ComboBox()
        Me.NameColumn = New System.Windows.Forms.ComboBox()
        Me.DescColumn = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.NumericWarning = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ColumnsPanel.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Worksheets
        '
        Me.Worksheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Worksheets.FormattingEnabled = True
        resources.ApplyResources(Me.Worksheets, "Worksheets")
        Me.Worksheets.Name = "Worksheets"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UseFirstRowAsColumnNames)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Worksheets)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'UseFirstRowAsColumnNames
        '
        resources.ApplyResources(Me.UseFirstRowAsColumnNames, "UseFirstRowAsColumnNames")
        Me.UseFirstRowAsColumnNames.Checked = True
        Me.UseFirstRowAsColumnNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UseFirstRowAsColumnNames.Name = "UseFirstRowAsColumnNames"
        Me.UseFirstRowAsColumnNames.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.ColumnsPanel)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ColumnsPanel
        '
        Me.ColumnsPanel.Controls.Add(Me.FolderColumn)
        Me.ColumnsPanel.Controls.Add(Me.LonColumn)
        Me.ColumnsPanel.Controls.Add(Me.LatColumn)
        Me.ColumnsPanel.Controls.Add(Me.AltColumn)
        Me.ColumnsPanel.Controls.Add(Me.NameColumn)
        Me.ColumnsPanel.Controls.Add(Me.DescColumn)
        resources.ApplyResources(Me.ColumnsPanel, "ColumnsPanel")
        Me.ColumnsPanel.Name = "ColumnsPanel"
        '
        'FolderColumn
        '
        Me.FolderColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FolderColumn.FormattingEnabled = True
        resources.ApplyResources(Me.FolderColumn, "FolderColumn")
        Me.FolderColumn.Name = "FolderColumn"
        '
        'LonColumn
        '
        Me.LonColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LonColumn.FormattingEnabled = True
        resources.ApplyResources(Me.LonColumn, "LonColumn")
        Me.LonColumn.Name = "LonColumn"
        '
        'LatColumn
        '
        Me.LatColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LatColumn.FormattingEnabled = True
        resources.ApplyResources(Me.LatColumn, "LatColumn")
        Me.LatColumn.Name = "LatColumn"
        '
        'AltColumn
        '
        Me.AltColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AltColumn.FormattingEnabled = True
        resources.ApplyResources(Me.AltColumn, "AltColumn")
        Me.AltColumn.Name = "AltColumn"
        '
        'NameColumn
        '
        Me.NameColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NameColumn.FormattingEnabled = True
        resources.ApplyResources(Me.NameColumn, "NameColumn")
        Me.NameColumn.Name = "NameColumn"
        '
        'DescColumn
        '
        Me.DescColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DescColumn.FormattingEnabled = True
        resources.ApplyResources(Me.DescColumn, "DescColumn")
        Me.DescColumn.Name = "DescColumn"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.FileNameLabel)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'FileNameLabel
        '
        Me.FileNameLabel.AutoEllipsis = True
        resources.ApplyResources(Me.FileNameLabel, "FileNameLabel")
        Me.FileNameLabel.Name = "FileNameLabel"
        '
        'NumericWarning
        '
        Me.NumericWarning.ForeColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.NumericWarning, "NumericWarning")
        Me.NumericWarning.Name = "NumericWarning"
        '
        'ExcelExportDlg
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.NumericWarning)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExcelExportDlg"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ColumnsPanel.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Worksheets As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UseFirstRowAsColumnNames As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DescColumn As System.Windows.Forms.ComboBox
    Friend WithEvents NameColumn As System.Windows.Forms.ComboBox
    Friend WithEvents AltColumn As System.Windows.Forms.ComboBox
    Friend WithEvents LatColumn As System.Windows.Forms.ComboBox
    Friend WithEvents LonColumn As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FileNameLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnsPanel As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FolderColumn As System.Windows.Forms.ComboBox
    Friend WithEvents NumericWarning As System.Windows.Forms.Label

End Class
