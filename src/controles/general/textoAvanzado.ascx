<%@ Control Language="vb" Inherits="samm_controles.controles_general_textoAvanzado" %>
<asp:TextBox ID="txt_texto" runat="server" />
