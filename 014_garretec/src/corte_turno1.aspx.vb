Imports System.Data.SqlClient

' Corte de turno, primer paso: las posiciones de carga de la estacion y la fecha y hora hasta
' donde se corta; corte_turno2 muestra el corte, lo aplica y regresa aqui (Fecha, Hora, PosAutBack).
Partial Public Class corte_turno1
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Records this page's address in the session on every request, postbacks included, before
        ' any check can redirect.
        Session.Item("Action") = "/garretec/gasolinera/corteturno/corte_turno1.aspx?algo=0"

        ' With Bandera=1 the login fields in the request fill the session. NumEs, the station used
        ' below to filter positions, is taken straight from the request.
        If Request.Item("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application.Item("Conexion"), Request.Item("CSobreNombre"), Request.Item("CClave"), Request.Item("NumEs"))
            Session.Item("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session.Item("SobreNombre") = Acceso.SobreNombre
            Session.Item("NumEs") = Request.Item("NumEs")
        End If

        If Not IsNumeric(Session.Item("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session.Item("SobreNombre")
        Dim AccesoBD As New AccesoGarretec
        ' Option 53 decides access: 0 goes to the error page as a connection failure, -1 goes to
        ' the main page with a denied-privilege message, and any other value continues. These
        ' checks also run on every postback.
        Select Case AccesoBD.Permiso(Application.Item("Conexion"), Session.Item("Usuario_GARRETEC"), 53)
            Case 0
                Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application.Item("BD") & ", Servidor: " & Application.Item("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session.Item("mensaje1") = "Usuario no tiene Privilegios"
                Session.Item("mensaje2") = "Privilegio Denegado: Corte de Turno"
                Session.Item("mensaje3") = "Opcion: Corte de Turno"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
        End Select

        ' The rest runs only on the first load, so a postback keeps the date, time and position
        ' choices the user edited.
        If Page.IsPostBack Then Exit Sub
        ' A Fecha or Hora parameter that is missing or empty fails the > "" test, so the current
        ' date or time in short format is used instead.
        CFecha.Text = If(Request.Item("Fecha") > "", Request.Item("Fecha"), FormatDateTime(Now, DateFormat.ShortDate))
        CHora.Text = If(Request.Item("Hora") > "", Request.Item("Hora"), FormatDateTime(Now, DateFormat.ShortTime))
        ' Position 0 is excluded. If NumEs is not numeric, CInt throws inside the Try and the user
        ' goes to the error page.
        Dim Comando As String = "Select NumPosCarga, Descripcion From TPosCarga Where NumEs = @NumEs and NumPosCarga > 0 Order By NumPosCarga"
        Try
            Dim Adaptador As New SqlDataAdapter(Comando, CStr(Application.Item("Conexion")))
            Adaptador.SelectCommand.Parameters.AddWithValue("@NumEs", CInt(Session.Item("NumEs")))
            Dim Tabla As New DataTable
            Adaptador.Fill(Tabla)
            CPosCargas.DataSource = Tabla
            CPosCargas.DataBind()
        Catch
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(Err.Description, Comando))
        End Try
        ' Wrapping both sides in commas matches whole values only: PosAutBack "1,12" becomes
        ' ",1,12,", which contains ",1," and ",12," but not ",2,".
        For Each Posicion As ListItem In CPosCargas.Items
            Posicion.Selected = ("," & Request.Item("PosAutBack") & ",").Contains("," & Posicion.Value & ",")
        Next
    End Sub

    Private Sub BtnSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSiguiente.Click
        Dim PosAut As String = ""
        For Each Posicion As ListItem In CPosCargas.Items
            ' Each selected position adds a leading comma. Selecting 1 and 3 gives ",1,3", which
            ' Substring(1) below turns into "1,3".
            If Posicion.Selected Then PosAut = PosAut & "," & Posicion.Value
        Next
        If PosAut = "" Then
            Mensaje.ShowMessage("Seleccione las posiciones de carga")
        Else
            ' The date and time are joined by a space into FechaHasta and URL-encoded, because the
            ' value contains a space and the separators of the date and time.
            Response.Redirect("/garretec/gasolinera/corteturno/corte_turno2.aspx?PosAut=" & PosAut.Substring(1) & "&FechaHasta=" & Server.UrlEncode(CFecha.Text & " " & CHora.Text))
        End If
    End Sub
End Class
