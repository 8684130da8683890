' Gives the application class in the My namespace an empty public constructor that does no setup.
Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
        End Sub

    End Class
End Namespace
