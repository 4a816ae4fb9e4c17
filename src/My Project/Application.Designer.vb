Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PopCornMoviePortal.frmMain
        End Sub

    End Class

End Namespace
