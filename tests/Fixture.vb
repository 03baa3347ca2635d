Imports System.Reflection

''' <summary>
''' Builds the main window as the program does (settings first, so no first-run prompt waits), calls
''' its private members, and answers the message boxes and dialogs that a job opens.
''' </summary>
Public Module Fixture

    Public Function NewMainExplorer() As MainExplorer
        Global.iGO_POI_Explorer.My.Settings.Language = "en"
        Global.iGO_POI_Explorer.My.Settings.FirstRun = 0
        Dim MX As MainExplorer = Global.iGO_POI_Explorer.My.Forms.MainExplorer
        If MX.IsDisposed Then
            Global.iGO_POI_Explorer.My.Forms.MainExplorer = Nothing
            MX = Global.iGO_POI_Explorer.My.Forms.MainExplorer
        End If
        If Not MX.Visible Then MX.Show()
        CallPrivate(MX, "NewProject", False)
        Application.DoEvents()
        Return MX
    End Function

    Public Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Dim Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim Types() As Type = Array.ConvertAll(Args, Function(a) If(a Is Nothing, GetType(Object), a.GetType()))
        Dim M As MethodInfo = Target.GetType().GetMethod(Name, Flags, Nothing, Types, Nothing)
        If M Is Nothing Then M = Target.GetType().GetMethod(Name, Flags)
        Try
            Return M.Invoke(Target, Args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Texts of the message boxes and dialogs answered since the last call of Answer.</summary>
    Public Answered As New List(Of String)
    Private Answers As New Queue(Of String)
    Private WithEvents AnswerTimer As Timer

    ''' <summary>
    ''' Answers the next modal windows, in turn, by clicking the button with each given text (for
    ''' example "Yes", "OK"); call before the job that opens them.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray Buttons() As String)
        Answered.Clear()
        Answers = New Queue(Of String)(Buttons)
        If AnswerTimer Is Nothing Then AnswerTimer = New Timer With {.Interval = 50}
        AnswerTimer.Start()
    End Sub

    Private Sub AnswerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnswerTimer.Tick
        For Each F As Form In Application.OpenForms
            If F.Modal AndAlso Answers.Count > 0 Then
                Dim B As Button = FindButton(F, Answers.Peek())
                If B IsNot Nothing Then
                    Answered.Add(F.Text & ": " & AllText(F))
                    Answers.Dequeue()
                    B.PerformClick()
                    Exit For
                End If
            End If
        Next
        If Answers.Count = 0 Then AnswerTimer.Stop()
    End Sub

    Private Function FindButton(ByVal Parent As Control, ByVal Text As String) As Button
        For Each C As Control In Parent.Controls
            If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = Text Then Return C
            Dim B As Button = FindButton(C, Text)
            If B IsNot Nothing Then Return B
        Next
        Return Nothing
    End Function

    Private Function AllText(ByVal Parent As Control) As String
        Dim S As String = ""
        For Each C As Control In Parent.Controls
            If Not TypeOf C Is Button Then S &= C.Text & " " & AllText(C)
        Next
        Return S
    End Function

End Module
