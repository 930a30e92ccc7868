<%@ Page Language="vb" Inherits="samm_web.pop" %>
<%@ Register TagPrefix="uc" TagName="eliminar" Src="~/controles/ort/pop_eliminarProgramacion.ascx" %>
<script runat="server">
    Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then componente.s_establecerParametro(Request("parametro"))
    End Sub
</script>
<html><head><meta charset="utf-8" /><title><%= a_str_parametro %></title></head>
<body><form runat="server"><uc:eliminar ID="componente" runat="server" /></form></body></html>
