Namespace Global.samm_logica
    Public Class Reporte

        ''' <summary>
        ''' A technical report may still be reported while it is not closed.
        ''' </summary>
        Public Shared Function f_bol_puedereportar(ByVal p_int_reporte As Integer, ByVal p_int_usuario As Integer, ByVal p_str_empresa As String) As Boolean
            Return bd.f_dtt_consultar("select id from ort_reportetecnico where id=@p0 and cerrado=0", p_str_empresa, p_int_reporte).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Stores the checked failures of the schedule as events and traceability records, and takes
        ''' away those of the cached records (id, id_evento) whose failure is no longer checked.
        ''' Returns "" when saved, or the error text.
        ''' </summary>
        Public Shared Function f_str_guardarFallas(ByVal p_intV_fallas() As Integer, ByVal p_ort_pro As ort_programacion, ByVal p_dtt_eventos As DataTable) As String
            Dim lst_guardadas As New List(Of Integer)
            Dim int_falla As Integer
            Try
                For Each dtr_fila As DataRow In p_dtt_eventos.Rows
                    int_falla = bd.f_dtt_consultar("select id_falla from dis_evento where id=@p0", "", dtr_fila("id_evento")).Rows(0)(0)
                    If Array.IndexOf(p_intV_fallas, int_falla) < 0 Then
                        bd.f_dtt_consultar("delete from equ_trazabilidad where id=@p0; delete from dis_evento where id=@p1", "", dtr_fila("id"), dtr_fila("id_evento"))
                    Else
                        lst_guardadas.Add(int_falla)
                    End If
                Next
                For Each int_falla In p_intV_fallas
                    If Not lst_guardadas.Contains(int_falla) Then
                        bd.f_dtt_consultar("with e as (insert into dis_evento(id_falla) values(@p0) returning id) insert into equ_trazabilidad(id_reportetecnico,id_documento,id_equipo,id_evento) select @p1,@p2,@p3,id from e", "",
                                           int_falla, p_ort_pro.a_int_id_reporteTecnico, p_ort_pro.a_int_id_documento_ot, New doc_documento_ot(p_ort_pro.a_int_id_documento_ot, -1).a_int_id_equipo)
                    End If
                Next
            Catch ex As Exception
                Return ex.Message
            End Try
            Return ""
        End Function
    End Class
End Namespace
