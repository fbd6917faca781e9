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

    ' Muestra la condicion que pide la columna NumColumna del formato: "Between" (rango de fechas),
    ' "Menor" o "Mayor" (hasta o desde una fecha), "Char" (texto) o "Float" (numeros separados por
    ' comas); Descripcion es el nombre de la columna.
    Public Sub MostrarCondicion(ByVal NumColumna As Integer, ByVal TipoCondicion As String, ByVal Descripcion As String)
        CNumColumnaReporte.Text = NumColumna
        CTipoCondicion.Text = Trim(TipoCondicion)
        LDateTime1.Text = Descripcion
        LDateTime2.Text = Descripcion
        LDateTime.Text = Descripcion & IIf(CTipoCondicion.Text = "Menor", " Hasta", " Desde")
        LChar.Text = Descripcion
        LFloat.Text = Descripcion
        PanelFechasBetween.Visible = (CTipoCondicion.Text = "Between")
        PanelFechaMenorMayor.Visible = (CTipoCondicion.Text = "Menor" Or CTipoCondicion.Text = "Mayor")
        PanelChar.Visible = (CTipoCondicion.Text = "Char")
        PanelFloat.Visible = (CTipoCondicion.Text = "Float")
        Me.Visible = True
    End Sub

    Public ReadOnly Property NumColumnaReporte() As Integer
        Get
            Return CInt(Val(CNumColumnaReporte.Text))
        End Get
    End Property

    Public ReadOnly Property TipoCondicion() As String
        Get
            Return CTipoCondicion.Text
        End Get
    End Property

    ' Primer valor de la condicion: la fecha inicial (o la unica fecha) como dd/MM/yyyy HH:mm, el
    ' texto o la lista de numeros.
    Public ReadOnly Property Valor1() As String
        Get
            Select Case CTipoCondicion.Text
                Case "Between"
                    Return FechaCapturada(CFechaInicial.Text, CHoraInicial.Text)
                Case "Menor", "Mayor"
                    Return FechaCapturada(CFecha.Text, CHora.Text)
                Case "Char"
                    Return Trim(CCharr.Text)
                Case "Float"
                    Return Trim(CFloat.Text)
            End Select
            Return ""
        End Get
    End Property

    ' Segundo valor: la fecha final del rango.
    Public ReadOnly Property Valor2() As String
        Get
            If CTipoCondicion.Text = "Between" Then
                Return FechaCapturada(CFechaFinal.Text, CHoraFinal.Text)
            End If
            Return ""
        End Get
    End Property

    ' La fecha dd-mm-aaaa y la hora hhmm capturadas, como dd/MM/yyyy HH:mm.
    Private Function FechaCapturada(ByVal Fecha As String, ByVal Hora As String) As String
        Return Replace(Trim(Fecha), "-", "/") & " " & Fechas.Hora5(Hora)
    End Function

End Class
