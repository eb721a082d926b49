Imports System.Data.SqlClient
Module GlobalFunctions

    ''' <summary>
    ''' Computed on the first call and cached in a Static local, so later calls return the same
    ''' string without rereading assembly info. The path is the machine-wide program data folder
    ''' plus company and product subfolders.
    ''' </summary>
    Friend Function GetCommonAppDataPath() As String
        Static appDataPath As String
        If appDataPath Is Nothing Then
            appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            ' Trim strips invalid path characters only from the ends of the company and product
            ' names, not from inside them.
            appDataPath = IO.Path.Combine(appDataPath, My.Application.Info.CompanyName.Trim(IO.Path.GetInvalidPathChars))
            appDataPath = IO.Path.Combine(appDataPath, My.Application.Info.ProductName.Trim(IO.Path.GetInvalidPathChars))
        End If
        Return appDataPath
    End Function

    ''' <summary>
    ''' With integrated security, the userId and password arguments are ignored. Otherwise both are
    ''' copied in as given. Either way, the connect timeout is five seconds.
    ''' </summary>
    Private Function BuildConnectionString(ByVal dataSource As String,
                                   ByVal initialCatalog As String,
                                   ByVal useIntegratedSecurity As Boolean,
                                   ByVal userId As String,
                                   ByVal password As String) As String
        Dim builder As New SqlConnectionStringBuilder With
            {
                .ApplicationName = My.Application.Info.ProductName,
                .ConnectTimeout = 5,
                .DataSource = dataSource,
                .InitialCatalog = initialCatalog
            }

        If useIntegratedSecurity Then
            builder.IntegratedSecurity = True
        Else
            builder.IntegratedSecurity = False
            builder.UserID = userId
            builder.Password = password
        End If
        Return builder.ConnectionString
    End Function
End Module
