Imports System.Reflection

''' <summary>
''' Builds the main window as the program does (settings first, so no first-run prompt waits), and
''' calls its private members.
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
        MX.Show()
        Application.DoEvents()
        Return MX
    End Function

    Public Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Dim Types() As Type = Array.ConvertAll(Args, Function(a) If(a Is Nothing, GetType(Object), a.GetType()))
        Dim M As MethodInfo = Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, Types, Nothing)
        If M Is Nothing Then M = Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return M.Invoke(Target, Args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

End Module
