Namespace Passwordstate
    ''' <summary>
    ''' The queue of emails that wait to be sent, in the database the QueuedEmails connection string names.
    ''' </summary>
    Public Class Email

        ''' <summary>
        ''' Opens a new connection from the QueuedEmails connection string on each call. The caller
        ''' owns it and disposes it through Using, so it is closed even when the query or command
        ''' throws.
        ''' </summary>
        Private Shared Function OpenConnection() As NpgsqlConnection
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("QueuedEmails").ConnectionString)
            connection.Open()
            Return connection
        End Function

        ''' <summary>
        ''' Returns every queued email, oldest first. The quoted aliases keep the DataTable's column
        ''' names in mixed case, because PostgreSQL folds unquoted identifiers to lower case.
        ''' </summary>
        Public Shared Function QueryAllQueuedEmails() As DataTable
            Dim table As New DataTable()
            Using connection As NpgsqlConnection = OpenConnection(),
                  adapter As New NpgsqlDataAdapter("SELECT EmailDate AS ""EmailDate"", Category AS ""Category"", ToEmailAddress AS ""ToEmailAddress"", " &
                      "ToFirstName AS ""ToFirstName"", PasswordList AS ""PasswordList"", PasswordTitle AS ""PasswordTitle"", " &
                      "FromFirstName AS ""FromFirstName"", FromSurname AS ""FromSurname"" FROM QueuedEmails ORDER BY EmailDate", connection)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' Deletes every row of the queue in one statement, with no filter and no return of the
        ''' count removed.
        ''' </summary>
        Public Shared Sub PurgeQueuedEmails()
            Using connection As NpgsqlConnection = OpenConnection(),
                  command As New NpgsqlCommand("DELETE FROM QueuedEmails", connection)
                command.ExecuteNonQuery()
            End Using
        End Sub

    End Class
End Namespace
