Imports Xunit
Imports Xunit.Assert

''' <summary>
''' These tests post to the running site and read the shared database, so each fact relies on the
''' seeded rows and on earlier facts leaving them as expected.
''' </summary>
Public Class pruebas_fallas
    <Fact>
    Public Sub muestra_las_fallas_de_la_familia_con_las_guardadas_marcadas()
        Dim nav As New navegador("fallas.aspx?id=1")
        ' For schedule 1, failure 1 is already saved and shows checked, failure 2 is in the family
        ' but unchecked, and failure 3 is outside the family, so it is not listed.
        Contains("checked=", nav.f_str_falla(1))
        DoesNotContain("checked=", nav.f_str_falla(2))
        Equal("", nav.f_str_falla(3))
        Matches("href=""http://[^""]+/forms/equ/equ_falla\.aspx\?id=2"" target=""_blank""[^>]*>Fuga de aceite - Mecánica<", nav.a_str_html)
        Contains("Ver las fallas de todas las familias", nav.a_str_html)
        DoesNotContain("disabled", nav.a_str_html)
    End Sub

    <Fact>
    Public Sub ver_todas_las_familias_lista_todas_las_fallas()
        Dim nav As New navegador("fallas.aspx?id=1")
        ' Naming the check box in __EVENTTARGET makes the server treat the post as that box's
        ' change. Failures of the other families (3 and 4) then appear, while saved ones stay
        ' checked.
        nav.s_enviar("__EVENTTARGET=fallas$chb_fallas", "fallas$chb_fallas=on")
        Contains("checked=", nav.f_str_falla(1))
        NotEqual("", nav.f_str_falla(3))
        NotEqual("", nav.f_str_falla(4))
    End Sub

    <Fact>
    Public Sub guardar_agrega_las_marcadas_y_quita_las_desmarcadas()
        Dim nav As New navegador("fallas.aspx?id=10")
        ' Leaving out failure 1's box name unchecks it, and sending failure 2's box as "on" checks
        ' it; s_pulsar adds the image click coordinates.
        nav.s_pulsar("fallas$bti_aceptar", nav.f_str_nombre(1), nav.f_str_nombre(2) & "=on")
        Contains("Actualización satisfactoria", nav.a_str_html)
        ' Reloads the page so the check marks reflect what was stored, not the postback response.
        nav = New navegador("fallas.aspx?id=10")
        DoesNotContain("checked=", nav.f_str_falla(1))
        Contains("checked=", nav.f_str_falla(2))
        ' Exactly one trace record must tie failure 2 to report 3, document 1 and equipment 1, the
        ' values that come from schedule 10 and its document.
        Equal(1L, navegador.f_obj_consultar("select count(*) from equ_trazabilidad t join dis_evento e on e.id = t.id_evento where id_reportetecnico = 3 and id_documento = 1 and id_equipo = 1 and id_falla = 2"))
    End Sub

    <Fact>
    Public Sub aceptar_sin_marcar_ninguna_deja_la_programacion_sin_fallas()
        Dim nav As New navegador("fallas.aspx?id=11")
        ' Leaving out failure 2's box unchecks it; the count below expects no trace record left
        ' for report 4.
        nav.s_pulsar("fallas$bti_aceptar", nav.f_str_nombre(2))
        Contains("Actualización satisfactoria", nav.a_str_html)
        Equal(0L, navegador.f_obj_consultar("select count(*) from equ_trazabilidad where id_reportetecnico = 4"))
    End Sub

    <Fact>
    Public Sub un_reporte_cerrado_no_deja_reportar()
        Dim nav As New navegador("fallas.aspx?id=2")
        ' Schedule 2 belongs to a closed report, so both the all-families box and the accept
        ' button render disabled.
        Contains("name=""fallas$chb_fallas"" disabled=""disabled""", nav.a_str_html)
        Contains("id=""fallas_bti_aceptar"" class=""aspNetDisabled""", nav.a_str_html)
    End Sub
End Class

Public Class pruebas_eliminarProgramacion
    Private Const c_str_aceptar As String = "componente$imbAceptar"
    Private Const c_str_eliminar As String = "componente$btn_eliminar"
    ''' <summary>
    ''' These constants end in "=". Appending a date gives a full field, while sending one alone
    ''' posts an empty date.
    ''' </summary>
    Private Const c_str_desde As String = "componente$fecFechaIni$txt_fecha="
    Private Const c_str_hasta As String = "componente$fecFechaFin$txt_fecha="

    <Fact>
    Public Sub abre_con_las_programaciones_activas_de_ayer_a_hoy()
        Dim nav As New navegador("pop.aspx?parametro=orden7")
        ' The default view shows yesterday to today, and the technician grid's select-all call
        ' targets the grid's client id.
        For Each str_texto As String In {"Técnicos", "Filtro", "Eliminar programación", "Estado", "Ana Torres", "habilitarTodos(this,&#39;componente_grv_programacion&#39;",
                                         "value=""" & Date.Today.AddDays(-1).ToString("dd/MM/yyyy"), "value=""" & Date.Today.ToString("dd/MM/yyyy")}
            Contains(str_texto, nav.a_str_html)
        Next
        NotEqual("", nav.f_str_fila(1))
        NotEqual("", nav.f_str_fila(2))
        For Each int_id As Integer In {4, 5, 6}
            Equal("", nav.f_str_fila(int_id))
        Next
        DoesNotContain("Motivo de cancelación", nav.a_str_html)
        nav.s_pulsar(c_str_aceptar)
        ' The page title shows the parameter passed as "orden7" once the form is accepted.
        Contains("<title>orden7</title>", nav.a_str_html)
    End Sub

    <Fact>
    Public Sub filtra_por_tecnico()
        Dim nav As New navegador("pop.aspx")
        ' Technician 2 lists only schedule 2, and technician 3 lists none. Technician 0 with both
        ' dates empty also lists schedule 4, which falls outside the default range.
        nav.s_pulsar(c_str_aceptar, "componente$bus_tecnico$ddl_valor=2")
        NotEqual("", nav.f_str_fila(2))
        Equal("", nav.f_str_fila(1))
        nav.s_pulsar(c_str_aceptar, "componente$bus_tecnico$ddl_valor=3")
        DoesNotContain("_lblId", nav.a_str_html)
        nav.s_pulsar(c_str_aceptar, "componente$bus_tecnico$ddl_valor=0", c_str_desde, c_str_hasta)
        NotEqual("", nav.f_str_fila(1))
        NotEqual("", nav.f_str_fila(4))
    End Sub

    <Fact>
    Public Sub filtra_por_fechas_despues_de_una_busqueda_vacia()
        Dim nav As New navegador("pop.aspx")
        ' An empty result comes first, then a range of 11 to 9 days ago, to check that the grid
        ' fills again: it must hold schedule 4 but not schedule 1.
        nav.s_pulsar(c_str_aceptar, c_str_desde & "01/01/2020", c_str_hasta & "02/01/2020")
        DoesNotContain("_lblId", nav.a_str_html)
        nav.s_pulsar(c_str_aceptar, c_str_desde & Date.Today.AddDays(-11).ToString("dd/MM/yyyy"), c_str_hasta & Date.Today.AddDays(-9).ToString("dd/MM/yyyy"))
        NotEqual("", nav.f_str_fila(4))
        Equal("", nav.f_str_fila(1))
    End Sub

    <Fact>
    Public Sub el_tipo_cerrado_muestra_motivo_y_comentario()
        Dim nav As New navegador("pop.aspx")
        ' The event target uses the radio item's client id with underscores, while the value is
        ' posted under its $ name. Choosing "cerrado" reveals the cancellation motives, such as
        ' "Reprogramada".
        nav.s_enviar("__EVENTTARGET=componente_rblTipo_1", "componente$rblTipo=cerrado")
        Contains("Motivo de cancelación", nav.a_str_html)
        Contains("Reprogramada", nav.a_str_html)
        nav.s_enviar("__EVENTTARGET=componente_rblTipo_0", "componente$rblTipo=eliminar")
        DoesNotContain("Motivo de cancelación", nav.a_str_html)
    End Sub

    <Fact>
    Public Sub eliminar_desactiva_solo_las_marcadas()
        Dim nav As New navegador("pop.aspx")
        ' A click with nothing checked must leave schedule 8 listed. Only the second click, with 8
        ' checked, removes it and stores active as 0.
        nav.s_pulsar(c_str_eliminar)
        NotEqual("", nav.f_str_fila(8))
        nav.s_pulsar(c_str_eliminar, nav.f_str_fila(8) & "=on")
        Equal("", nav.f_str_fila(8))
        NotEqual("", nav.f_str_fila(1))
        Equal(0, navegador.f_obj_consultar("select active from ort_programacion where id = 8"))
    End Sub

    <Fact>
    Public Sub cerrar_pone_motivo_y_comentario()
        Dim nav As New navegador("pop.aspx")
        nav.s_enviar("__EVENTTARGET=componente_rblTipo_1", "componente$rblTipo=cerrado")
        nav.s_pulsar(c_str_eliminar, nav.f_str_fila(9) & "=on", "componente$bus_cancelacion$ddl_valor=2", "componente$txt_comentario$txt_texto=sin acceso")
        Equal("", nav.f_str_fila(9))
        ' Closing stores motive 2 and the comment, and the test expects active to stay 1 even
        ' though schedule 9 drops out of the list.
        Equal("2 sin acceso 1", CStr(navegador.f_obj_consultar("select id_motivocancelacion || ' ' || comentario || ' ' || active from ort_programacion where id = 9")))
    End Sub
End Class
