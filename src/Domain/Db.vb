Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' Runs the data layer's SQL on the CRM database named by the "CRM" connection string.
    ''' Parameters are given as name and value pairs: "@name", value, ...
    ''' </summary>
    Friend Module Db
        Private Function Open() As NpgsqlConnection
            ' Each call gets a new connection from the "CRM" connection string, opened here; every
            ' caller disposes it in its Using block.
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CRM").ConnectionString)
            con.Open()
            Return con
        End Function

        Private Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal args As Object()) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            ' Walks args two at a time: the even index is the name and the next is its value. A
            ' Nothing value becomes DBNull.Value, so it is sent as SQL NULL. An odd count throws
            ' at the last name.
            For i As Integer = 0 To args.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(args(i)), If(args(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function GetTable(ByVal sql As String, ByVal ParamArray args As Object()) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Open()
                Using da As New NpgsqlDataAdapter(Command(con, sql, args))
                    ' The connection is already open, so Fill leaves it open, and the outer Using
                    ' closes it.
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        Public Function Execute(ByVal sql As String, ByVal ParamArray args As Object()) As Integer
            Using con As NpgsqlConnection = Open()
                ' The count of rows the statement changed, which the BLL methods compare with 0.
                Return Command(con, sql, args).ExecuteNonQuery()
            End Using
        End Function

        Public Function Scalar(ByVal sql As String, ByVal ParamArray args As Object()) As Object
            Using con As NpgsqlConnection = Open()
                ' The first column of the first row: Nothing when no row comes back, DBNull.Value
                ' when that value is NULL.
                Return Command(con, sql, args).ExecuteScalar()
            End Using
        End Function
    End Module

End Namespace
