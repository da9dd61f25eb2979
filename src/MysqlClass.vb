Imports MySqlConnector

''' <summary>
''' Runs queries against the database named by the connection settings in Utils.
''' </summary>
Public Class MysqlClass
    Private Function Connect() As MySqlConnection
        Dim csb As New MySqlConnectionStringBuilder With {
            .Server = db_Server,
            .Database = db_Name,
            .UserID = db_User,
            .Password = db_Pass,
            .SslMode = If(SSL, MySqlSslMode.Required, MySqlSslMode.None)
        }
        Dim conn As New MySqlConnection(csb.ConnectionString)
        conn.Open()
        Return conn
    End Function

    ''' <summary>Fills ds with the result of sql and returns the rows of its first table; on an error tells the user and returns 0.</summary>
    Public Function MysqlQuery(sql As String, ds As DataSet) As Integer
        Try
            Using conn As MySqlConnection = Connect(), da As New MySqlDataAdapter(sql, conn)
                da.Fill(ds)
            End Using
            Return ds.Tables(0).Rows.Count
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Database Error")
            Return 0
        End Try
    End Function

    ''' <summary>Runs one statement; on an error tells the user.</summary>
    Public Sub SQLInsert(sql As String)
        Try
            Using conn As MySqlConnection = Connect(), cmd As New MySqlCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Database Error")
        End Try
    End Sub
End Class
