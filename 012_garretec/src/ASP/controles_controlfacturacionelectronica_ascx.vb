Imports System.Web.UI.WebControls

Namespace Global.ASP
' Control de usuario controles/controlfacturacionelectronica.ascx de las paginas de facturacion:
' elige entre la factura impresa (1) y la electronica (2).
Public Class controles_controlfacturacionelectronica_ascx
    Inherits System.Web.UI.UserControl

    Protected WithEvents CElectronica As CheckBox

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        CElectronica = New CheckBox()
        CElectronica.ID = "CElectronica"
        CElectronica.Text = "Factura Electronica"
        Controls.Add(CElectronica)
    End Sub

    Public Sub Cambiar(ByVal Electronica As Boolean)
        CElectronica.Checked = Electronica
    End Sub

    Public Function DameValor() As Integer
        Return If(CElectronica.Checked, 2, 1)
    End Function
End Class
End Namespace
