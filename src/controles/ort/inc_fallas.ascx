<%@ Control Language="vb" AutoEventWireup="false" Inherits="samm_componentes.controles_ort_inc_fallas" %>
<%@ Register TagPrefix="cc" Namespace="controles" Assembly="samm_componentes" %>
<asp:CheckBox ID="chb_fallas" runat="server" AutoPostBack="true" />
<asp:Panel ID="pnl_fallas" runat="server"><asp:TreeView ID="trv_fallas" runat="server" ShowCheckBoxes="All" /></asp:Panel>
<cc:BotonImagen ID="bti_aceptar" runat="server" AlternateText="Aceptar" />
<asp:Label ID="lbl_mensaje" runat="server" />
