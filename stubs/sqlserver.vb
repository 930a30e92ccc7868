' Stand-in for SQL Server: PostgreSQL runs the T-SQL the data layer is given. The call
' convert(smalldatetime,'dd/MM/yyyy',103) is rewritten here before it is sent; the text + operator
' is stubs/sqlserver.sql.
Namespace Global.capadatos.samm_datos
    Friend Class sqlserver
        Public Shared Function f_cmd_comando(ByVal p_str_sql As String, ByVal p_cnn As NpgsqlConnection, ByVal p_objV_valores() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(Regex.Replace(p_str_sql, "convert\(smalldatetime,('[^']*'),103\)", "to_date($1,'DD/MM/YYYY')", RegexOptions.IgnoreCase), p_cnn)
            For int_i As Integer = 0 To p_objV_valores.Length - 1
                cmd.Parameters.AddWithValue("p" & int_i, p_objV_valores(int_i))
            Next
            Return cmd
        End Function
    End Class
End Namespace
