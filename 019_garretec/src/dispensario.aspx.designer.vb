Partial Public Class dispensario
    
    '''<summary>
    '''Control Mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents Mensaje As Global.msgbox.MsgBox
    
    '''<summary>
    '''Control Titulo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents Titulo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control CNumDispensarioAnt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CNumDispensarioAnt As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control CNumUsuario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CNumUsuario As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control CNumEs.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CNumEs As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control LUsuario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents LUsuario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control CNumDispensario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CNumDispensario As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control VNumDispensario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents VNumDispensario As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control RENumDispensario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents RENumDispensario As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control LNumEs.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents LNumEs As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control CDescripcion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CDescripcion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control VDescripcion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents VDescripcion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control REDescripcion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents REDescripcion As Global.System.Web.UI.WebControls.RegularExpressionValidator
    
    '''<summary>
    '''Control CDireccionIP.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CDireccionIP As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control REDireccionIP.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents REDireccionIP As Global.System.Web.UI.WebControls.RegularExpressionValidator
    
    '''<summary>
    '''Control CMAC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CMAC As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control VMAC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents VMAC As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control REMAC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents REMAC As Global.System.Web.UI.WebControls.RegularExpressionValidator
    
    '''<summary>
    '''Control CEstadoConexion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CEstadoConexion As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control CTipoDisp.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents CTipoDisp As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control BtnAceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents BtnAceptar As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''Control BtnCancelar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents BtnCancelar As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''Control DatosPosCarga.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents DatosPosCarga As Global.System.Web.UI.WebControls.DataGrid
    
    '''<summary>
    '''Control BtnAlta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents BtnAlta As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''Control forma.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo al archivo del diseñador.
    '''</remarks>
    Protected WithEvents forma As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
