Namespace Passwordstate

    ' Runs SQL on the AccessReasonDB connection string of web.config, through the provider that it names.
    Public Module Database

        ''' <summary>
        ''' Each call opens its own connection and loads every row into memory before the Using
        ''' block closes the reader and connection.
        ''' </summary>
        Public Function Query(sql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using connection As DbConnection = Open(), command As DbCommand = CreateCommand(connection, sql, values)
                dt.Load(command.ExecuteReader())
            End Using
            Return dt
        End Function

        Public Sub Execute(sql As String, ParamArray values() As Object)
            Using connection As DbConnection = Open(), command As DbCommand = CreateCommand(connection, sql, values)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Private Function Open() As DbConnection
            ' If web.config has no AccessReasonDB entry, settings is Nothing and the next line
            ' throws.
            Dim settings As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("AccessReasonDB")
            ' GetFactory needs the named provider to be registered, or it throws before any
            ' connection exists.
            Dim connection As DbConnection = DbProviderFactories.GetFactory(settings.ProviderName).CreateConnection()
            connection.ConnectionString = settings.ConnectionString
            connection.Open()
            Return connection
        End Function

        ' Values are bound in order as @p0, @p1, ...
        Private Function CreateCommand(connection As DbConnection, sql As String, values() As Object) As DbCommand
            Dim command As DbCommand = connection.CreateCommand()
            command.CommandText = sql
            ' For example, Query(sql, 5, "x") binds @p0 = 5 and @p1 = "x", so the values must
            ' match the SQL's placeholders in count and order; with no values the loop is skipped.
            For i As Integer = 0 To values.Length - 1
                Dim parameter As DbParameter = command.CreateParameter()
                parameter.ParameterName = "@p" & i
                parameter.Value = values(i)
                command.Parameters.Add(parameter)
            Next
            Return command
        End Function

    End Module

End Namespace
