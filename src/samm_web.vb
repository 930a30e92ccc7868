Namespace Global.samm_web
    Public Class formularioASCX
        Inherits UserControl
    End Class

    ''' <summary>
    ''' A component shown in the pop-up host (pop), which hands it its parameter.
    ''' </summary>
    Public Class Componente
        Inherits UserControl

        ''' <summary>
        ''' Kept in ViewState, so the parameter survives postbacks of the same page.
        ''' </summary>
        Public Property a_str_parametro() As String
            Get
                Return ViewState("a_str_parametro")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_parametro") = value
            End Set
        End Property

        Public ReadOnly Property a_obj_pop() As pop
            Get
                ' Works only when the hosting page is a pop; any other page fails the conversion.
                Return Page
            End Get
        End Property

        ''' <summary>
        ''' Overridable so that derived components can react to the parameter; the base class only
        ''' stores it.
        ''' </summary>
        Public Overridable Sub s_establecerParametro(ByVal p_str_parametro As String)
            a_str_parametro = p_str_parametro
        End Sub
    End Class

    Public Class pop
        Inherits Page

        Public Property a_str_parametro() As String
            Get
                Return ViewState("a_str_parametro")
            End Get
            Set(ByVal value As String)
                ViewState("a_str_parametro") = value
            End Set
        End Property
    End Class

    Partial Public Class web
        Public Shared Function f_str_textoDesdeArchivoRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String) As String
            Return HttpContext.GetGlobalResourceObject(p_str_archivo, p_str_clave)
        End Function

        ''' <summary>
        ''' The current company is a leaf when no company hangs from it.
        ''' </summary>
        Public Shared Function f_bln_empresaActualEsHoja() As Boolean
            ' The current company is a leaf when no row names it as padre. For example, one
            ' company with padre equal to the current code gives a count of 1 and so False.
            Return bd.f_dtt_consultar("select codigo from gen_empresa where padre=@p0", "", f_str_empresaActual).Rows.Count = 0
        End Function

        Public Shared Function f_str_sitioWeb() As String
            Return HttpContext.Current.Request.Url.GetLeftPart(UriPartial.Authority) & HttpContext.Current.Request.ApplicationPath.TrimEnd("/"c)
        End Function
    End Class
End Namespace

Namespace Resources
    Public Class res_metadata
        Public Shared ReadOnly Property ort_motivocancelacion_motivocancelacion() As String
            Get
                Return HttpContext.GetGlobalResourceObject("res_metadata", "ort_motivocancelacion_motivocancelacion")
            End Get
        End Property
    End Class
End Namespace
