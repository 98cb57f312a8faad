Imports System.Configuration
Imports System.Data.Common

Namespace Pelravia.Practices.EnterpriseLibrary.Common

    Public NotInheritable Class ConfigManager
        Public Shared Property ConnectionStringName As String
    End Class

End Namespace

Namespace Pelravia.Practices.EnterpriseLibrary.Data

    Public Class Database

        Private ReadOnly _settings As ConnectionStringSettings

        Public Sub New(ByVal connectionStringName As String)
            ' A name missing from connectionStrings yields Nothing here without an error; the
            ' failure then shows up in CreateConnection, as a NullReferenceException on the
            ' provider name.
            _settings = ConfigurationManager.ConnectionStrings(connectionStringName)
        End Sub

        ''' <summary>A new, closed connection of the provider and connection string that web.config holds under the name.</summary>
        Public Function CreateConnection() As DbConnection
            ' GetFactory looks the providerName attribute up among the registered ADO.NET
            ' providers and throws for an unknown one; the caller must open and dispose the
            ' connection.
            Dim connection As DbConnection = DbProviderFactories.GetFactory(_settings.ProviderName).CreateConnection()
            connection.ConnectionString = _settings.ConnectionString
            Return connection
        End Function

    End Class

End Namespace

Namespace Pelravia.DASL.DASLFramework.AdDataAccess

    Public Class AdDataAccessOptions
    End Class

End Namespace
