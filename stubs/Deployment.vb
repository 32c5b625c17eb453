' Stand-in for ClickOnce deployment (System.Deployment), which Mono lacks: the program is never
' installed through ClickOnce here, so CurrentVersion throws as it does for such a program.
Namespace My
    Partial Friend Class MyApplication
        Public Shadows ReadOnly Property Deployment As NotDeployed
            Get
                Return New NotDeployed
            End Get
        End Property
    End Class

    Friend Class NotDeployed
        Public ReadOnly Property CurrentVersion As Version
            Get
                Throw New InvalidOperationException("Application is not installed through ClickOnce.")
            End Get
        End Property
    End Class
End Namespace
