''' <summary>
''' Reads the connection string named PasswordstateConnectionString from the application
''' configuration on each access.
''' </summary>
Public Class ApplicationConfig

    Public Shared ReadOnly Property ConnectionString As String
        Get
            Return ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString
        End Get
    End Property

End Class
