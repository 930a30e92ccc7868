<%@ Control Language="vb" AutoEventWireup="false" Inherits="samm_componentes.controles_ort_pop_eliminarProgramacion" %>
<%@ Register TagPrefix="cc" Namespace="controles" Assembly="samm_componentes" %>
<%@ Register TagPrefix="uc" TagName="multiple" Src="~/controles/general/busquedaAvanzadaMultiple.ascx" %>
<%@ Register TagPrefix="uc" TagName="busqueda" Src="~/controles/busquedaAvanzada.ascx" %>
<%@ Register TagPrefix="uc" TagName="fecha" Src="~/controles/general/fechaAvanzada.ascx" %>
<%@ Register TagPrefix="uc" TagName="texto" Src="~/controles/general/textoAvanzado.ascx" %>
<script type="text/javascript">
function habilitarTodos(chb, grilla, filas) {
    var inputs = document.getElementById(grilla).getElementsByTagName('input');
    for (var i = 0; i < inputs.length; i++) if (inputs[i].type == 'checkbox') inputs[i].checked = chb.checked;
}
</script>
<asp:Panel ID="pnl_filtros" runat="server">
    <asp:Label ID="lbl_tecnico" runat="server" /> <uc:multiple ID="bus_tecnico" runat="server" a_str_tabla="seg_usuario" />
    <asp:Label ID="Label1" runat="server" Text="Desde" /> <uc:fecha ID="fecFechaIni" runat="server" />
    <asp:Label ID="Label2" runat="server" Text="Hasta" /> <uc:fecha ID="fecFechaFin" runat="server" />
    <cc:BotonImagen ID="imbAceptar" runat="server" AlternateText="Aceptar" />
</asp:Panel>
<asp:Panel ID="PanelEliminar" runat="server">
    <div id="contenido_grilla" runat="server">
        <asp:GridView ID="grv_programacion" runat="server"><Columns><asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_habilitarT" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /><asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate>
        </asp:TemplateField></Columns></asp:GridView>
    </div>
    <asp:Label ID="lbl_estado" runat="server" />
    <asp:RadioButtonList ID="rblTipo" runat="server" AutoPostBack="true" OnSelectedIndexChanged="rblTipo_SelectedIndexChanged">
        <asp:ListItem Value="eliminar" Selected="True" /><asp:ListItem Value="cerrado" />
    </asp:RadioButtonList>
    <asp:Label ID="lbl_tipoCancelacion" runat="server" /> <uc:busqueda ID="bus_cancelacion" runat="server" a_str_tabla="ort_motivocancelacion" />
    <asp:Label ID="lbl_comentario" runat="server" /> <uc:texto ID="txt_comentario" runat="server" />
    <cc:BotonImagen ID="btn_eliminar" runat="server" AlternateText="Eliminar" />
</asp:Panel>
