<%@ Control Language="vb" Inherits="samm_controles.controles_busquedaAvanzada" %>
<asp:DropDownList ID="ddl_valor" runat="server" />
