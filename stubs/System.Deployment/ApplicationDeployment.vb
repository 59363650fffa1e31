' Stand-in for ClickOnce (System.Deployment), which Mono does not have: the application is never
' network deployed, so CurrentDeployment and every update call refuse, as ClickOnce does outside a
' ClickOnce install. Only the members SydaNor uses.

Namespace System.Deployment.Application
    Public Class ApplicationDeployment
        ''' <summary>
        ''' Nothing in this stub raises these events, since the constructor is private,
        ''' CurrentDeployment throws and every instance method throws. In ClickOnce,
        ''' CheckForUpdateAsync and UpdateAsync raise them as the work goes on.
        ''' </summary>
        Public Event CheckForUpdateProgressChanged As DeploymentProgressChangedEventHandler
        Public Event CheckForUpdateCompleted As CheckForUpdateCompletedEventHandler
        Public Event UpdateProgressChanged As DeploymentProgressChangedEventHandler
        Public Event UpdateCompleted As AsyncCompletedEventHandler

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidDeploymentException("Application identity is not set.")
            End Get
        End Property

        Public ReadOnly Property CurrentVersion As Version
            Get
                Throw New InvalidDeploymentException("Application identity is not set.")
            End Get
        End Property

        Public Function CheckForDetailedUpdate() As UpdateCheckInfo
            Throw New InvalidDeploymentException("Application identity is not set.")
        End Function

        Public Function Update() As Boolean
            Throw New InvalidDeploymentException("Application identity is not set.")
        End Function

        Public Sub CheckForUpdateAsync()
            Throw New InvalidDeploymentException("Application identity is not set.")
        End Sub

        Public Sub UpdateAsync()
            Throw New InvalidDeploymentException("Application identity is not set.")
        End Sub
    End Class

    Public Class UpdateCheckInfo
        ''' <summary>
        ''' These two properties are never assigned in this stub, so they always read False. In
        ''' ClickOnce, CheckForDetailedUpdate fills them from the deployment server's manifest.
        ''' </summary>
        Public ReadOnly Property UpdateAvailable As Boolean
        Public ReadOnly Property IsUpdateRequired As Boolean
    End Class

    Public Class DeploymentException
        Inherits SystemException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class InvalidDeploymentException
        Inherits DeploymentException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class DeploymentDownloadException
        Inherits DeploymentException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Delegate Sub DeploymentProgressChangedEventHandler(sender As Object, e As DeploymentProgressChangedEventArgs)
    Public Delegate Sub CheckForUpdateCompletedEventHandler(sender As Object, e As CheckForUpdateCompletedEventArgs)

    Public Class DeploymentProgressChangedEventArgs
        Inherits ProgressChangedEventArgs
        Public Sub New(progressPercentage As Integer, bytesCompleted As Long, bytesTotal As Long)
            MyBase.New(progressPercentage, Nothing)
            Me.BytesCompleted = bytesCompleted
            Me.BytesTotal = bytesTotal
        End Sub
        Public ReadOnly Property BytesCompleted As Long
        Public ReadOnly Property BytesTotal As Long
    End Class

    Public Class CheckForUpdateCompletedEventArgs
        Inherits AsyncCompletedEventArgs
        Public Sub New(updateAvailable As Boolean, updateSizeBytes As Long)
            MyBase.New(Nothing, False, Nothing)
            Me.UpdateAvailable = updateAvailable
            Me.UpdateSizeBytes = updateSizeBytes
        End Sub
        Public ReadOnly Property UpdateAvailable As Boolean
        Public ReadOnly Property UpdateSizeBytes As Long
    End Class
End Namespace
