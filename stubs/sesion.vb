' Stand-in for the application's sign-in: the current user and company come from web.config.
Namespace Global.samm_web
    Partial Public Class web
        Public Shared Function f_int_usuarioActual() As Integer
            Return ConfigurationManager.AppSettings("usuario")
        End Function

        Public Shared Function f_str_empresaActual(Optional ByVal p_str_tabla As String = "") As String
            Return ConfigurationManager.AppSettings("empresa")
        End Function
    End Class
End Namespace
