Namespace Global.capadatos.samm_datos

    ''' <summary>
    ''' Runs SQL on the company's database; the company names its connection string.
    ''' </summary>
    Public Class bd
        Public Shared Function f_dtt_consultar(ByVal p_str_sql As String, ByVal p_str_empresa As String, ByVal ParamArray p_objV_valores() As Object) As DataTable
            Dim dtt_datos As New DataTable("datos")
            ' VB's = treats Nothing as "", so both Nothing and an empty company fall back to the
            ' configured default company.
            If p_str_empresa = "" Then p_str_empresa = ConfigurationManager.AppSettings("empresa")
            Using cnn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings(p_str_empresa).ConnectionString)
                ' Fill opens the closed connection itself and closes it afterwards, so no explicit
                ' Open is needed. Using then disposes the connection even when the query throws.
                Call New NpgsqlDataAdapter(sqlserver.f_cmd_comando(p_str_sql, cnn, p_objV_valores)).Fill(dtt_datos)
            End Using
            Return dtt_datos
        End Function

        ''' <summary>
        ''' Lists a table with the filter, order and columns given (no columns: all).
        ''' </summary>
        Public Shared Function f_dtt_tabla(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_empresa As String) As DataTable
            ' The filter and order are inserted as SQL text exactly as given, so callers write
            ' them in SQL syntax. For example, table "dis_evento", filter "id_falla=2", order "2"
            ' and no columns give "select * from dis_evento where id_falla=2 order by 2".
            Return f_dtt_consultar("select " & If(p_str_columnas = "", "*", p_str_columnas) & " from " & p_str_tabla & If(p_str_filtro = "", "", " where " & p_str_filtro) & If(p_str_orden = "", "", " order by " & p_str_orden), p_str_empresa)
        End Function

        ''' <summary>
        ''' The row of the table with this id, or Nothing.
        ''' </summary>
        Public Shared Function f_dtr_fila(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal p_str_empresa As String) As DataRow
            ' The loop returns on its first row, so with duplicate ids the first row returned
            ' wins, and an empty result falls through to Nothing.
            For Each dtr_fila As DataRow In f_dtt_consultar("select * from " & p_str_tabla & " where id=@p0", p_str_empresa, p_int_id).Rows
                Return dtr_fila
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Loads one schedule row into public fields and keeps the company, so later updates go to the
    ''' same database the row came from.
    ''' </summary>
    Public Class ort_programacion
        Public a_int_id As Integer
        Public a_int_id_documento_ot As Integer
        Public a_int_id_reporteTecnico As Integer
        Public a_int_id_motivoCancelacion As Integer
        Public a_str_comentario As String = ""
        Public a_bol_active As Boolean
        Private a_str_empresa As String

        ''' <summary>
        ''' The user argument is ignored; the row is read from the default company.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            Me.New(p_int_id, "")
        End Sub

        Public Sub New(ByVal p_int_id As Integer, ByVal p_str_empresa As String)
            Dim dtr_fila As DataRow = bd.f_dtr_fila("ort_programacion", p_int_id, p_str_empresa)
            a_int_id = p_int_id
            a_str_empresa = p_str_empresa
            ' When no row exists, only the id and company are set and the other fields keep their
            ' defaults (0, "", False). Later updates still target that id.
            If dtr_fila Is Nothing Then Return
            a_int_id_documento_ot = dtr_fila("id_documento_ot")
            a_int_id_reporteTecnico = dtr_fila("id_reporteTecnico")
            a_int_id_motivoCancelacion = dtr_fila("id_motivoCancelacion")
            a_str_comentario = dtr_fila("comentario")
            ' Any stored value other than 1, including 0, reads as inactive.
            a_bol_active = dtr_fila("active") = 1
        End Sub

        Public Function f_strActualizar() As String
            ' Writes only the cancellation motive and the comment; the other fields are left
            ' untouched. Failures surface as exceptions, never through the returned "".
            bd.f_dtt_consultar("update ort_programacion set id_motivocancelacion=@p0, comentario=@p1 where id=@p2", a_str_empresa, a_int_id_motivoCancelacion, a_str_comentario, a_int_id)
            Return ""
        End Function

        Public Function f_strActivar() As String
            ' True is stored as 1 and False as 0, matching how the constructor reads the column
            ' back.
            bd.f_dtt_consultar("update ort_programacion set active=@p0 where id=@p1", a_str_empresa, If(a_bol_active, 1, 0), a_int_id)
            Return ""
        End Function

        Public Shared Function f_dttort_programaciones(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_empresa As String) As DataTable
            Return bd.f_dtt_tabla("ort_programacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_empresa)
        End Function
    End Class

    Public Class doc_documento_ot
        Public a_int_id_equipo As Integer

        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            ' Reads from the default company because it passes "". The equipment stays 0 when the
            ' document is missing.
            Dim dtr_fila As DataRow = bd.f_dtr_fila("doc_documento_ot", p_int_id, "")
            If Not dtr_fila Is Nothing Then a_int_id_equipo = dtr_fila("id_equipo")
        End Sub
    End Class

    Public Class equ_equipo
        Public a_int_id_catalogo_equipo As Integer

        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            ' Links an equipment to its catalogue entry; the value stays 0 when no row is found.
            Dim dtr_fila As DataRow = bd.f_dtr_fila("equ_equipo", p_int_id, "")
            If Not dtr_fila Is Nothing Then a_int_id_catalogo_equipo = dtr_fila("id_catalogo_equipo")
        End Sub
    End Class

    Public Class cat_catalogo_equipo
        Public a_int_id_familia As Integer

        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_usuario As Integer)
            ' Ends the chain from document to equipment to catalogue to family; the family stays 0
            ' when no row is found.
            Dim dtr_fila As DataRow = bd.f_dtr_fila("cat_catalogo_equipo", p_int_id, "")
            If Not dtr_fila Is Nothing Then a_int_id_familia = dtr_fila("id_familia")
        End Sub
    End Class

    Public Class equ_trazabilidad
        Public Shared Function f_dttequ_trazabilidades(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_empresa As String) As DataTable
            Return bd.f_dtt_tabla("equ_trazabilidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_empresa)
        End Function
    End Class

    Public Class equ_falla
        ''' <summary>
        ''' Failures with their failure type (equ_tipofalla_tipofalla).
        ''' </summary>
        Public Shared Function f_dttequ_fallas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_empresa As String) As DataTable
            ' Reads the view vequ_falla, not the table, so the filter and columns may use the
            ' failure-type columns the view adds.
            Return bd.f_dtt_tabla("vequ_falla", p_str_filtro, p_str_orden, p_str_columnas, p_str_empresa)
        End Function
    End Class

    Public Class dis_evento
        Public Shared Function f_dttdis_eventos(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_empresa As String) As DataTable
            Return bd.f_dtt_tabla("dis_evento", p_str_filtro, p_str_orden, p_str_columnas, p_str_empresa)
        End Function
    End Class
End Namespace
