Imports System.Data.SqlClient

Module Module1
    ''' <summary>
    ''' Both helpers below read this string. It uses Windows authentication against the Store
    ''' database on the local server.
    ''' </summary>
    Public connectionString As String = "Data Source=Localhost;Initial Catalog=Store;Integrated Security=True"
    ''' <summary>
    ''' Runs one statement that returns no rows, such as an insert, update or delete.
    ''' </summary>
    Public Sub SetData(ByVal sqlStr As String, ByVal ParamArray parameters() As SqlParameter)

        Dim myConnection As New SqlConnection(connectionString)
        Dim myCommand As New SqlCommand(sqlStr, myConnection)
        myCommand.CommandType = CommandType.Text
        myCommand.CommandText = sqlStr
        ' With no parameters passed, the ParamArray is empty and nothing is added.
        myCommand.Parameters.AddRange(parameters)

        Try
            myConnection.Open()
            myCommand.ExecuteNonQuery()
        Catch ex As SqlException
            ' After the message, End stops the whole application, so a caller never resumes after
            ' a database error.
            MessageBox.Show("Error Connecting to Database: " + ex.Message)
            End
        Finally
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Sub
    Function GetData(ByVal sqlCommand As String, ByVal ParamArray parameters() As SqlParameter) As DataTable

        Dim myConnection As New SqlConnection(connectionString), _
        myCommand As New SqlCommand(sqlCommand, myConnection), _
        myAdapter As New SqlDataAdapter(), _
        myDataTable As New DataTable

        myAdapter.SelectCommand = myCommand
        myCommand.Parameters.AddRange(parameters)

        Try
            ' Fill opens and closes the connection itself, so no explicit Open is needed here.
            myAdapter.Fill(myDataTable)
        Catch ex As SqlException
            MessageBox.Show("Error Connecting to Database: " + ex.Message)
            End
        Finally
            myConnection.Dispose()
        End Try

        ' A query that matches nothing returns an empty table, not Nothing.
        Return myDataTable

    End Function

End Module
