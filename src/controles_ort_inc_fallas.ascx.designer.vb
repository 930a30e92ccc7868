Option Strict On
Option Explicit On

Partial Public Class controles_ort_inc_fallas

    '''<summary>
    '''chb_fallas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_fallas As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''trv_fallas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_fallas As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''pnl_fallas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_fallas As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
