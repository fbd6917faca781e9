Partial Public Class listar_productos
    Protected WithEvents Titulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DatosProductos As Global.System.Web.UI.WebControls.DataGrid
End Class
