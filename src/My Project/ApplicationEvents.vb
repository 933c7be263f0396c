Namespace My

    Partial Friend Class MyApplication

        ' The database is made from its schema on the first start, before the start screen reads it.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            skupni.PripraviBazo()
        End Sub

    End Class

End Namespace
