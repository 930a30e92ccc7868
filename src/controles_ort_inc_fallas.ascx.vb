' Shows the failure catalogue for one scheduled work order as a tree of check boxes, ticks the
' failures already recorded for it and saves the ticked set. s_enlazar drives the flow: it loads
' the schedule, its document and the traceability rows, and caches those rows in ViewState. It
' then rebuilds the tree with s_cargarFallas and ticks nodes with s_enlazarfallas. Saving reads
' the ticks through f_intV_listaFallas and passes them, with the cached rows, to
' Reporte.f_str_guardarFallas. m_int_programacion must be positive before s_enlazar loads
' anything.
Imports samm_web

Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica


Public Class controles_ort_inc_fallas
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks; an unset entry converts to 0, which
    ''' s_enlazar treats as no schedule.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return ViewState("m_int_programacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_programacion") = value
        End Set
    End Property
    'cache el datatable para volver a consultar la base de datos y generar los registros de trazabilidad
    Private Property m_dtt_eventos() As DataTable
        Get
            Return ViewState("m_dtt_eventos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_eventos") = value
        End Set
    End Property

    Public Sub s_enlazar()
        Dim dtt_trazabilidad As DataTable = Nothing
        Dim doc_doc_ot As doc_documento_ot = Nothing
        Dim ort_pro As ort_programacion = Nothing
        Dim str_fallas As String = ""
        chb_fallas.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "verTodasFamilias")
        ' This default stands only when no schedule is loaded; otherwise
        ' s_cambiarEstadoControlesFallas overrides it from the report's editability.
        bti_aceptar.Enabled = web.f_bln_empresaActualEsHoja()
        If m_int_programacion > 0 Then


            ort_pro = New ort_programacion(m_int_programacion, web.f_int_usuarioActual)
            doc_doc_ot = New doc_documento_ot(ort_pro.a_int_id_documento_ot, web.f_int_usuarioActual)
            ' Rows are limited to the schedule's technical report, its document and that
            ' document's equipment, so only events of this work order are read.
            dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades(" id_reporteTecnico=" & ort_pro.a_int_id_reporteTecnico & " and id_documento= " & ort_pro.a_int_id_documento_ot & " and id_equipo=" & doc_doc_ot.a_int_id_equipo, "", "id,id_evento ", web.f_str_empresaActual)
            m_dtt_eventos = dtt_trazabilidad


            ' Builds an IN list of event ids: ids 4 and 9 give "4,9," and the trailing comma is
            ' cut to "4,9"; with no rows the list stays empty and nothing gets ticked.
            For Each dtr_fila As DataRow In dtt_trazabilidad.Rows
                str_fallas = str_fallas & dtr_fila("id_evento") & ","
            Next
            If str_fallas <> "" Then
                str_fallas = str_fallas.Remove(str_fallas.LastIndexOf(","), 1)
            End If
            s_agregarFallas(str_fallas, doc_doc_ot.a_int_id_equipo)
        End If
        If Not ort_pro Is Nothing Then
            s_cambiarEstadoControlesFallas(ort_pro.a_int_id_reporteTecnico)
        End If

    End Sub

    Private Sub s_agregarFallas(ByVal p_str_fallas As String, ByVal p_int_equipo As Integer)

        ' The tree is rebuilt first because s_enlazarfallas ticks nodes that must already exist.
        s_cargarFallas(p_int_equipo)
        If p_str_fallas <> "" Then
            s_enlazarfallas(p_str_fallas)

        End If

    End Sub

    Private Sub s_cargarFallas(ByVal p_int_equipo As Integer)
        Dim equ_equ As New equ_equipo(p_int_equipo, web.f_int_usuarioActual)
        Dim trn_nodo As TreeNode = Nothing
        trv_fallas.Nodes.Clear()
        Dim dtt_tablaFallas As DataTable = Nothing
        ' Checked lists every failure of the company; unchecked keeps only failures actively
        ' linked to the family of the equipment's catalogue entry.
        If chb_fallas.Checked Then
            dtt_tablaFallas = equ_falla.f_dttequ_fallas("", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", web.f_str_empresaActual("equ_falla"))
        Else
            dtt_tablaFallas = equ_falla.f_dttequ_fallas(" id in (select id_falla from equ_familia_falla where active = 1 and  id_familia=" & New cat_catalogo_equipo(equ_equ.a_int_id_catalogo_equipo, -1).a_int_id_familia & ") ", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", web.f_str_empresaActual("equ_falla"))
        End If
        If Not dtt_tablaFallas Is Nothing And dtt_tablaFallas.Rows.Count > 0 Then
            For Each dtr_fila As DataRow In dtt_tablaFallas.Rows
                ' The node value is the failure id, which f_intV_listaFallas reads back and
                ' s_enlazarfallas matches.
                trn_nodo = New TreeNode(dtr_fila("falla").ToString(), dtr_fila("id"))
                trn_nodo.Target = "_blank"
                trn_nodo.NavigateUrl = web.f_str_sitioWeb() & "/forms/equ/equ_falla.aspx?id=" & dtr_fila("id")
                trv_fallas.Nodes.Add(trn_nodo)
            Next
            pnl_fallas.Visible = True
            bti_aceptar.Visible = True
        Else
            bti_aceptar.Visible = False
            pnl_fallas.Visible = False
        End If

    End Sub

    Private Sub s_enlazarfallas(ByVal p_str_fallas As String)
        ' Maps events to failure ids and ticks each top-level node with a matching value; a
        ' failure hit by several events is just ticked again.
        Dim dtt_dis_evento As DataTable = dis_evento.f_dttdis_eventos("id in(" & p_str_fallas & ")", "", "id,id_falla ", web.f_str_empresaActual)
        For Each dtr_fila As DataRow In dtt_dis_evento.Rows
            For Each trn_nodo As TreeNode In trv_fallas.Nodes
                If CInt(dtr_fila("id_falla")) = CInt(trn_nodo.Value) Then
                    trn_nodo.Checked = True
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns ticked top-level node ids in tree order, or an empty array.
    ''' </summary>
    Public Function f_intV_listaFallas() As Integer()
        Dim lst_fallas As ArrayList = New ArrayList()
        For Each trn_nodo As TreeNode In trv_fallas.Nodes
            If trn_nodo.Checked Then
                lst_fallas.Add(CInt(trn_nodo.Value))
            End If
        Next
        Return CType(lst_fallas.ToArray(GetType(Integer)), Integer())
    End Function

    Private Sub s_guardar()

        ' An empty result means success and is replaced by the resource text; any other text is
        ' shown as returned.
        lbl_mensaje.Text = Reporte.f_str_guardarFallas(f_intV_listaFallas, New ort_programacion(m_int_programacion, web.f_int_usuarioActual), m_dtt_eventos)

        If lbl_mensaje.Text = "" Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_mensaje.Visible = True
        End If
    End Sub

    Private Sub s_cambiarEstadoControlesFallas(ByVal p_int_reporte As Integer)
        Dim bln_puedeEditarse As Boolean = Reporte.f_bol_puedereportar(p_int_reporte, web.f_int_usuarioActual, web.f_str_empresaActual())
        trv_fallas.Enabled = bln_puedeEditarse
        bti_aceptar.Enabled = bln_puedeEditarse
        chb_fallas.Enabled = bln_puedeEditarse
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Rebinding reloads the traceability rows, so the cache and ticks match what was stored.
        s_guardar()
        s_enlazar()
    End Sub

    Protected Sub chb_fallas_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_fallas.CheckedChanged
        ' Rebinds with the other failure scope; saved failures are re-ticked, unsaved ticks are
        ' lost.
        s_enlazar()
    End Sub
End Class
