' Working replacement for the host's bill-print helper (Fennoren.Web.Util4BillPrint): runs the
' procedures of stubs/schema.sql, PostgreSQL functions that return XML text.
Namespace Fennoren.Web.Util4BillPrint

    Public Class BillPrintHelper

        ''' <summary>Runs the procedure with the one value on a connection of its own.</summary>
        Public Shared Function GetResult4StoredProcedure(ByVal procedureName As String, ByVal parameter As String) As String
            Using con As DbConnection = Fennoren.Web.Help.Helper.GetConnection()
                Try
                    con.Open()
                Catch ex As Exception
                    Return ex.Message
                End Try
                Return RunProcedure(con, procedureName, parameter)
            End Using
        End Function

        ''' <summary>
        ''' Runs the procedure on an open connection with the values as parameters and returns the
        ''' text it gives, or a message where it fails or gives nothing.
        ''' </summary>
        Friend Shared Function RunProcedure(ByVal con As DbConnection, ByVal procedureName As String, ByVal ParamArray values() As Object) As String
            Try
                Using cmd As DbCommand = con.CreateCommand()
                    Dim names As New List(Of String)
                    For Each value As Object In values
                        Dim param As DbParameter = cmd.CreateParameter()
                        param.ParameterName = "p" & names.Count
                        param.Value = value
                        cmd.Parameters.Add(param)
                        names.Add("@" & param.ParameterName)
                    Next
                    cmd.CommandText = "SELECT " & procedureName & "(" & String.Join(", ", names) & ")"
                    Dim result As Object = cmd.ExecuteScalar()
                    If result Is Nothing OrElse IsDBNull(result) OrElse CStr(result) = "" Then
                        Return "No data from " & procedureName
                    End If
                    Return CStr(result)
                End Using
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

    End Class

End Namespace
