Namespace Global.controles
    Public Class BotonImagen
        Inherits ImageButton
    End Class
End Namespace

Namespace Global.samm_controles

    ''' <summary>
    ''' A list of the rows of a_str_tabla (id, then the text column) that meet a_str_filtros.
    ''' </summary>
    Public Class controles_busquedaAvanzada
        Inherits UserControl
        ''' <summary>
        ''' Filled by s_enlazar; its selected value is read back through ValorSeleccionado.
        ''' </summary>
        Protected ddl_valor As DropDownList
        Public Property a_str_tabla() As String
        Public Property a_str_filtros() As String = ""

        Public Sub s_enlazar()
            ' Order "2" sorts by the second column, which is shown as the text, while the first
            ' column becomes the item value. Items are appended, so a second call adds duplicates
            ' rather than replacing the list.
            For Each dtr_fila As DataRow In bd.f_dtt_tabla(a_str_tabla, a_str_filtros, "2", "", "").Rows
                ddl_valor.Items.Add(New ListItem(dtr_fila(1), dtr_fila(0)))
            Next
        End Sub

        Public ReadOnly Property ValorSeleccionado() As Integer
            Get
                ' Val gives 0 for an empty or non-numeric value, so no selection reads as 0.
                Return Val(ddl_valor.SelectedValue)
            End Get
        End Property
    End Class

    Public Class controles_general_busquedaAvanzadaMultiple
        Inherits controles_busquedaAvanzada
    End Class

    ''' <summary>
    ''' A date as dd/MM/yyyy; Nothing while empty.
    ''' </summary>
    Public Class controles_general_fechaAvanzada
        Inherits UserControl
        Protected txt_fecha As TextBox

        Public Property FechaSeleccionada() As Date?
            Get
                Dim dat_fecha As Date
                ' Only exactly dd/MM/yyyy passes. An impossible date such as 31/02/2020 or a
                ' partly typed text returns Nothing.
                If Date.TryParseExact(txt_fecha.Text, "dd/MM/yyyy", Nothing, Globalization.DateTimeStyles.None, dat_fecha) Then Return dat_fecha
                Return Nothing
            End Get
            Set(ByVal value As Date?)
                ' Writes the same pattern the getter parses, so a date that is set reads back
                ' unchanged.
                txt_fecha.Text = Format(value, "dd/MM/yyyy")
            End Set
        End Property
    End Class

    Public Class controles_general_textoAvanzado
        Inherits UserControl
        Protected txt_texto As TextBox

        Public ReadOnly Property Texto() As String
            Get
                Return txt_texto.Text
            End Get
        End Property
    End Class
End Namespace
