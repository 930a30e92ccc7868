<%@ Control Language="vb" Inherits="samm_controles.controles_general_busquedaAvanzadaMultiple" %>
<asp:DropDownList ID="ddl_valor" runat="server"><asp:ListItem Value="0" Text="" /></asp:DropDownList>
