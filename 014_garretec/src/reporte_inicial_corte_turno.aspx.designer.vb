Option Strict On
Option Explicit On

Partial Public Class reporte_inicial_corte_turno

  '''<summary>
  '''Control LRazonSocial.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LRazonSocial As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LSiglas.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LSiglas As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LDireccion.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LDireccion As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LCiudad.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LCiudad As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LRFC.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LRFC As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LTelefono.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LTelefono As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LFax.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LFax As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control Titulo.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents Titulo As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LPeriodo.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LPeriodo As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LFechaEmision.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LFechaEmision As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control LinkButton1.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton

  '''<summary>
  '''Control ChkTitulo.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents ChkTitulo As Global.System.Web.UI.WebControls.CheckBox

  '''<summary>
  '''Control Titulo1.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents Titulo1 As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control Datos.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents Datos As Global.System.Web.UI.WebControls.DataGrid

  '''<summary>
  '''Control LArriba.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LArriba As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control Titulo2.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents Titulo2 As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control Totales.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents Totales As Global.System.Web.UI.WebControls.DataGrid

  '''<summary>
  '''Control LAbajo.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents LAbajo As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control forma.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents forma As Global.System.Web.UI.HtmlControls.HtmlForm

  '''<summary>Instancia fuertemente tipada de la propiedad Profile.</summary>
  '''<remarks>Instancia generada automáticamente por el generador del nombre de clase en una clase parcial.</remarks>
  Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
    Get
      Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
    End Get
  End Property

  '''<summary>Instancia fuertemente tipada de la propiedad ApplicationInstance.</summary>
  '''<remarks>Instancia generada automáticamente por el generador del nombre de clase en una clase parcial.</remarks>
  Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
    Get
      Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
    End Get
  End Property
End Class
