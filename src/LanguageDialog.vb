''' <summary>
''' Asks for the program's language on the first run: lists the names in
''' My.Settings.AvailableLanguages ("code|name|code|name") and saves the chosen code to
''' My.Settings.Language.
''' </summary>
Public Class LanguageDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents LanguageListBox As New ListBox
    Friend WithEvents OK_Button As New Button
    ''' <summary>
    ''' Holds the split setting. Even indexes hold codes and odd indexes hold names, so list row i
    ''' maps to code Languages(i * 2).
    ''' </summary>
    Private Languages() As String

    Public Sub New()
        Text = "Language"
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(240, 160)
        LanguageListBox.SetBounds(12, 12, 216, 100)
        OK_Button.SetBounds(153, 124, 75, 24)
        OK_Button.Text = "OK"
        AcceptButton = OK_Button
        Controls.AddRange(New Control() {LanguageListBox, OK_Button})

        Languages = My.Settings.AvailableLanguages.Split("|"c)
        ' Integer division drops a trailing unpaired entry. "en|English|de|Deutsch" splits into 4
        ' parts, so the loop runs for i = 0 to 1. An empty setting gives one part, and no row is
        ' added.
        For i As Integer = 0 To Languages.Length \ 2 - 1
            LanguageListBox.Items.Add(Languages(i * 2 + 1))
        Next
        If LanguageListBox.Items.Count > 0 Then LanguageListBox.SelectedIndex = 0
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' With no row selected, Language keeps its old value, but the dialog still returns OK.
        If LanguageListBox.SelectedIndex >= 0 Then My.Settings.Language = Languages(LanguageListBox.SelectedIndex * 2)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
