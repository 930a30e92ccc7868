' Lists active, uncancelled schedules matching a technician and date filter in a pop-up, and lets
' the user deactivate the ticked ones or close them with a cancellation reason and comment.
' Page_Load sets defaults once and loads the grid. s_funcionCargarGrilla builds its query from
' f_str_filtro and runs again after every search or delete. Deactivated rows, and closed rows
' given a nonzero reason, therefore leave the list. The rblTipo value decides which action
' btn_eliminar takes and which inputs are visible.
Imports capadatos
Imports samm_web
Public Class controles_ort_pop_eliminarProgramacion
    Inherits Componente


    ''' <summary>
    ''' Hands the parameter to both the base component and the pop-up object.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        a_obj_pop.a_str_parametro = p_str_parametro
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This setup runs when the pop-up opens; on postback it would overwrite the user's filters.
        If Not IsPostBack Then
            bus_tecnico.a_str_filtros = " 1 = 1"
            bus_tecnico.s_enlazar()
            bus_cancelacion.s_enlazar()

            lbl_tecnico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "tecnicos")
            lbl_estado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_estadotipodocumento_documento_estadotipodocumento")
            lbl_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documentocomentario_comentario")
            PanelEliminar.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_eliminarProgramacion")
            pnl_filtros.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_filtro")
            lbl_tipoCancelacion.Text = Resources.res_metadata.ort_motivocancelacion_motivocancelacion
            ' The default window runs from one day ago to now.
            fecFechaFin.FechaSeleccionada = Now()
            fecFechaIni.FechaSeleccionada = Date.Now.AddDays(-1)

            ' Deletion controls start hidden; s_funcionCargarGrilla shows them only when the query
            ' returns rows.
            lbl_estado.Visible = False
            rblTipo.Visible = False
            lbl_comentario.Visible = False
            txt_comentario.Visible = False
            btn_eliminar.Visible = False
            lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
            PanelEliminar.Visible = False


            s_funcionCargarGrilla()
        End If
    End Sub

    Public Sub s_funcionCargarGrilla()
        Dim dtt_datos As DataTable
        ' Only active schedules with no cancellation reason are listed.
        dtt_datos = samm_datos.ort_programacion.f_dttort_programaciones(f_str_filtro() & " and active = 1 and id_motivoCancelacion = 0", "", "", web.f_str_empresaActual)

        If dtt_datos.Rows.Count > 0 Then
            contenido_grilla.Attributes.Add("style", "overflow: scroll;height: 400px;width: 100%;")
            lbl_estado.Visible = True
            rblTipo.Visible = True
            btn_eliminar.Visible = True
            PanelEliminar.Visible = True

            With grv_programacion
                .DataSource = dtt_datos
                .DataBind()
            End With


            If grv_programacion.Rows.Count > 0 Then
                ' Passes the grid's client id and row count to the client function habilitarTodos
                ' so the header box can tick every row in the browser; an empty grid has no header
                ' row to wire.
                DirectCast(grv_programacion.HeaderRow.FindControl("chb_habilitarT"), CheckBox).Attributes("onclick") = "javascript:habilitarTodos(this,'" & grv_programacion.ClientID & "'," & grv_programacion.Rows.Count & ");"
            End If
        Else
            ' Binding Nothing clears earlier results; controls shown before keep their visibility.
            With grv_programacion
                .DataSource = Nothing
                .DataBind()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Each clause starts with "and ", and Substring(3) strips the first one, e.g. "and id_usuario
    ''' in (5) and ..." becomes "id_usuario in (5) and ...". With no clause, " 1 = 1" puts no restriction.
    ''' </summary>
    Public Function f_str_filtro() As String
        Dim strFiltro As String = ""

        If bus_tecnico.ValorSeleccionado > 0 Then
            strFiltro += "and id_usuario in (" & bus_tecnico.ValorSeleccionado & ") "
        End If

        If fecFechaFin.FechaSeleccionada.ToString <> "" Then
            ' With the next clause this keeps schedules overlapping the range: for start 1 March
            ' and end 2 March, one from 28 February to 1 March passes. Style 103 reads the
            ' dd/MM/yyyy text.
            strFiltro += "and desde_fh<=convert(smalldatetime,'" + Format(fecFechaFin.FechaSeleccionada, "dd/MM/yyyy") + "',103) "
        End If

        If fecFechaIni.FechaSeleccionada.ToString <> "" Then
            strFiltro += "and hasta_fh>=convert(smalldatetime,'" + Format(fecFechaIni.FechaSeleccionada, "dd/MM/yyyy") + "',103) "
        End If

        If strFiltro = "" Then Return " 1 = 1"
        Return strFiltro.Substring(3)
    End Function

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        s_funcionCargarGrilla()
    End Sub

    Protected Sub rblTipo_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        ' Closing needs a reason and comment, so those inputs appear only for "cerrado"; any other
        ' value means deactivation.
        If rblTipo.SelectedValue = "cerrado" Then
            lbl_comentario.Visible = True
            txt_comentario.Visible = True
            lbl_tipoCancelacion.Visible = True
            Me.bus_cancelacion.Visible = True
        Else
            lbl_comentario.Visible = False
            txt_comentario.Visible = False
            lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
        End If
    End Sub

    Protected Sub btn_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_eliminar.Click
        Dim gdv_fila As GridViewRow
        Dim int_id As Integer = 0
        Dim ort_pro As samm_datos.ort_programacion
        ' Read once, since the loop resets rblTipo to "eliminar" and later rows must keep the
        ' chosen mode.
        Dim bln_cerrar As Boolean = rblTipo.SelectedValue = "cerrado"


        For Each gdv_fila In Me.grv_programacion.Rows
            ' Each row carries its schedule id in lblId; only rows with chb_habilitar ticked
            ' change.
            int_id = CInt(CType(gdv_fila.FindControl("lblId"), Label).Text)

            If bln_cerrar Then
                If CType(gdv_fila.FindControl("chb_habilitar"), CheckBox).Checked Then
                    ort_pro = New samm_datos.ort_programacion(int_id, web.f_str_empresaActual)
                    ' Closing keeps the schedule active but records the reason and comment.
                    ort_pro.a_int_id_motivoCancelacion = Me.bus_cancelacion.ValorSeleccionado
                    ort_pro.a_str_comentario = txt_comentario.Texto
                    ort_pro.f_strActualizar()
                    rblTipo.SelectedValue = "eliminar"
                End If
            Else
                If CType(gdv_fila.FindControl("chb_habilitar"), CheckBox).Checked Then

                    ort_pro = New samm_datos.ort_programacion(int_id, web.f_str_empresaActual)
                    ' Clearing the active flag makes the row fail the active = 1 filter on reload.
                    ort_pro.a_bol_active = False
                    ort_pro.f_strActivar()
                End If
            End If
        Next

        ' After any closure the list reads "eliminar", so this hides the close inputs again.
        If rblTipo.SelectedValue = "cerrado" Then
            lbl_comentario.Visible = True
            txt_comentario.Visible = True
            lbl_tipoCancelacion.Visible = True
            Me.bus_cancelacion.Visible = True
        Else
            lbl_comentario.Visible = False
            txt_comentario.Visible = False
            lbl_tipoCancelacion.Visible = False
            Me.bus_cancelacion.Visible = False
        End If

        s_funcionCargarGrilla()
    End Sub
End Class
