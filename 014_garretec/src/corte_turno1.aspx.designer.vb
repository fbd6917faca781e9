Partial Public Class corte_turno1
    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents Titulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CPosCargas As Global.System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents CFecha As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CHora As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSiguiente As Global.System.Web.UI.WebControls.Button
End Class
