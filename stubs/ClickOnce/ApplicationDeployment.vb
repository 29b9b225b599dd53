' Stand-in for ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono's
' System.Deployment does not hold. This program is never a ClickOnce install here, so
' IsNetworkDeployed is False and CurrentDeployment refuses, as the real class does outside such an
' install.
Namespace System.Deployment.Application
    Public Class ApplicationDeployment
        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidOperationException("Die Anwendung ist nicht über ClickOnce bereitgestellt.")
            End Get
        End Property

        Public ReadOnly Property UpdateLocation As Uri
    End Class
End Namespace
