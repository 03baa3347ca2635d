<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RestoreDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RestoreDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.RestoreTextBox = New System.Windows.Forms.TextBox()
        Me.RestoreManual = New System.Windows.Forms.RadioButton()
        Me.RestoreListBox = New System.Windows.Forms.ListBox()
        Me.RestoreAuto = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BrowseButton)
        Me.Panel1.Controls.Add(Me.RestoreTextBox)
        Me.Panel1.Controls.Add(Me.RestoreManual)
        Me.Panel1.Controls.Add(Me.RestoreListBox)
        Me.Panel1.Controls.Add(Me.RestoreAuto)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "BrowseButton")
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'RestoreTextBox
        '
        resources.ApplyResources(Me.RestoreTextBox, "RestoreTextBox")
        Me.RestoreTextBox.Name = "RestoreTextBox"
        '
        'RestoreManual
        '
        resources.ApplyResources(Me.RestoreManual, "RestoreManual")
        Me.RestoreManual.Name = "RestoreManual"
        Me.RestoreManual.TabStop = True
        Me.RestoreManual.UseVisualStyleBackColor = True
        '
        'RestoreListBox
        '
        Me.RestoreListBox.FormattingEnabled = True
        resources.ApplyResources(Me.RestoreListBox, "RestoreListBox")
        Me.RestoreListBox.Name = "RestoreListBox"
        '
        'RestoreAuto
        '
        resources.ApplyResources(Me.RestoreAuto, "RestoreAuto")
        Me.RestoreAuto.Checked = True
        Me.RestoreAuto.Name = "RestoreAuto"
        Me.RestoreAuto.TabStop = True
        Me.RestoreAuto.UseVisualStyleBackColor = True
        '
        'RestoreDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RestoreDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RestoreListBox As System.Windows.Forms.ListBox
    Friend WithEvents RestoreAuto As System.Windows.Forms.RadioButton
    Friend WithEvents RestoreManual As System.Windows.Forms.RadioButton
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents RestoreTextBox As System.Windows.Forms.TextBox

End Class
