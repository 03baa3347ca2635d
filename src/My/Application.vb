Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The application framework calls this at startup to get the window it shows first.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.iGO_POI_Explorer.MainExplorer
        End Sub

    End Class

End Namespace
