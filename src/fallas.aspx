<%@ Page Language="vb" %>
<%@ Register TagPrefix="uc" TagName="fallas" Src="~/controles/ort/inc_fallas.ascx" %>
<script runat="server">
    Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then
            fallas.m_int_programacion = Val(Request("id"))
            fallas.s_enlazar()
        End If
    End Sub
</script>
<html><head><meta charset="utf-8" /></head><body><form runat="server"><uc:fallas ID="fallas" runat="server" /></form></body></html>
