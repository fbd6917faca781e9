Imports System.Web.UI.WebControls

' Control de una condicion de los reportes personalizados (controles/condicion_reporte.ascx): rango
' de fechas, fecha, texto o numero; la clase ASP.controles_condicion_reporte_ascx arma sus controles.
Public Class condicion_reporte
    Inherits System.Web.UI.UserControl

    Protected WithEvents LDateTime1 As Label
    Protected WithEvents CFechaInicial As TextBox
    Protected WithEvents CHoraInicial As TextBox
    Protected WithEvents LDateTime2 As Label
    Protected WithEvents CFechaFinal As TextBox
    Protected WithEvents CHoraFinal As TextBox
    Protected WithEvents VFechaInicial As RequiredFieldValidator
    Protected WithEvents VHoraInicial As RequiredFieldValidator
    Protected WithEvents REFechaInicial As CompareValidator
    Protected WithEvents REHoraInicial As RegularExpressionValidator
    Protected WithEvents VFechaFinal As RequiredFieldValidator
    Protected WithEvents VHoraFinal As RequiredFieldValidator
    Protected WithEvents REFechaFinal As CompareValidator
    Protected WithEvents REHoraFinal As RegularExpressionValidator
    Protected WithEvents PanelFechasBetween As Panel
    Protected WithEvents LDateTime As Label
    Protected WithEvents CFecha As TextBox
    Protected WithEvents CHora As TextBox
    Protected WithEvents Requiredfieldvalidator1 As RequiredFieldValidator
    Protected WithEvents Requiredfieldvalidator2 As RequiredFieldValidator
    Protected WithEvents Comparevalidator1 As CompareValidator
    Protected WithEvents Regularexpressionvalidator1 As RegularExpressionValidator
    Protected WithEvents PanelFechaMenorMayor As Panel
    Protected WithEvents LChar As Label
    Protected WithEvents CCharr As TextBox
    Protected WithEvents VRazonSocial As RegularExpressionValidator
    Protected WithEvents PanelChar As Panel
    Protected WithEvents LFloat As Label
    Protected WithEvents CFloat As TextBox
    Protected WithEvents Regularexpressionvalidator2 As RegularExpressionValidator
    Protected WithEvents PanelFloat As Panel
    Protected WithEvents Label1 As Label
    Protected WithEvents CNumColumnaReporte As TextBox
    Protected WithEvents CTipoCondicion As TextBox

End Class
