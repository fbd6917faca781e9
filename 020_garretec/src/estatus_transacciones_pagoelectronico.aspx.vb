' Shows electronic payment transactions of type 2 whose state is in the chosen list and whose date
' falls in a date and time window, and lets the user move a transaction between states 6, 7 and 8.
' Page_Load checks the session user and permission 139. On the first request it calls
' CincoMinutos(-60), which fills the window fields and calls DoDataBind. DoDataBind runs the query
' and writes each row's two target states into hidden labels. RowDeleting applies the first target
' and RowUpdating the second, and both then rebind so the buttons match the new state.
Imports System.Web.Security
Imports System.Data.SqlClient

Partial Class gasolinera_operacion_transaccionespagoelectronico_estatus_transacciones_pagoelectronico
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request, including postbacks. Any redirect below ends the response, so the
    ''' grid code only runs for a logged-in user who has the permission.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Bloque necesario para saber la dirección a la que debe regresar en caso de error
        Session("Action") = "/garretec/gasolinera/corteturno/corte_turno1.aspx?algo=0"

        'Bloque de Seguridad
        'Verificando que el usuario este logeado
        If Request("Bandera") = "1" Then
            'Validamos que no haya intentos de hackeo y obtenemos el No. de usuario
            Dim Acceso As New AccesoGarretec
            ' Credentials and station number arrive in the request only when Bandera is 1. The
            ' user number and nickname are read from the object after this call and kept in
            ' Session for later requests.
            Acceso.ValidarUsuarioGARRETEC(CStr(Application("Conexion")), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            'Mandamos a llamar el Metodo que nos Valida el Usuario que intenta Accesar a GARRETEC
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            'Nombre del usuario en el Label
            LUsuario.Text = CStr(Session("SobreNombre"))
        End If

        ' A missing or non-numeric user number in Session means no valid login, so the user is
        ' sent back to the main page.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = CStr(Session("SobreNombre"))
        Dim Acceso3 As New AccesoGarretec
        'Verificamos que el usuario tenga el permiso
        Select Case Acceso3.Permiso(CStr(Application("Conexion")), CInt(Session("Usuario_GARRETEC")), 139)
            Case 0 'Error al Acceder a la Base de Datos
                Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, "")))
            Case -1 'No tiene Permiso
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Corte de Turno"
                Session("mensaje3") = "Opcion: Corte de Turno"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1 'Tiene premiso para ver la página
        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        lblErrores.Text = ""
        ' Only the first request loads the last hour automatically. On postbacks the grid keeps
        ' its state until a button or row handler calls DoDataBind again.
        If Not Page.IsPostBack Then
            CincoMinutos(-60)
        End If
    End Sub

    Protected Sub DoDataBind()
        ' The date picker value and the converted hour text are joined into one string, which is
        ' sent as a text parameter.
        Dim FechaInicio As String = Me.CFechaInicial.Value.ToString & " " & Fechas.Hora5(CHoraInicial.Text)
        Dim FechaFinal As String = CFechaFinal.Value.ToString & " " & Fechas.Hora5(CHoraFinal.Text)
        Dim Conn As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim fc As factFacturas
        Dim Reader As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ConexionString As String = CStr(Application("Conexion"))
        Try
            Conn = New SqlConnection(ConexionString)
            Conn.Open()
            cmd.Connection = Conn
        Catch
            ' If the connection fails, the user is redirected to the error page with the database
            ' name, server name and error description.
            Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, "")))
        End Try

        Try
            ' "Set DateFormat dmy" makes SQL Server read the text dates as day-month-year. The
            ' start bound is inclusive and the end bound is exclusive. The state filter is pasted
            ' into IN (...), so the dropdown value can hold several comma-separated states.
            ' Converting with style 21 and cutting to 16 characters gives a value such as
            ' "2024-05-03 14:35", and rows come back newest first.
            Sql = "Set DateFormat dmy Select NumTransaccionPE, TTransaccionesPagoElectronico.TipoTransaccion, TTransaccionesPagoElectronico.Estado, TTipoTransaccionPagoElectronico.Descripcion, TEstadosTransaccionPC.Descripcion as EstadoTransaccion, Respuesta, Convert(char(16), Fecha, 21) as Fecha, NumMov, NumPosCarga as PC, TProductos.Descripcion as ProductoDesc, Round(Volumen,2) as Volumen, Round(Monto,2) as Monto From TTransaccionesPagoElectronico inner Join TTipoTransaccionPagoElectronico on TTransaccionesPagoElectronico.TipoTransaccion = TTipoTransaccionPagoElectronico.TipoTransaccion Inner Join TEstadosTransaccionPC on TTransaccionesPagoElectronico.Estado = TEstadosTransaccionPC.Estado Inner Join TProductos On TTransaccionesPagoElectronico.Producto = TProductos.Producto Where TTransaccionesPagoElectronico.TipoTransaccion = 2 and TTransaccionesPagoElectronico.Estado in (" & Me.ddEstado.SelectedItem.Value.ToString & ") and Fecha >= @FechaInicio and Fecha < @FechaFinal  Order by Fecha Desc"
            cmd.CommandText = Sql
            cmd.Parameters.AddWithValue("@FechaInicio", FechaInicio)
            cmd.Parameters.AddWithValue("@FechaFinal", FechaFinal)
            Reader = cmd.ExecuteReader
            Me.dgResultados.DataSource = Reader
            dgResultados.DataBind()

            Dim lcont As Integer = 0
            ' Each row's current state is read from the hidden txtEstado box, and the other two
            ' states are offered. For example, a row in state 7 gets option 1 "Caducada" with
            ' target 6 and option 2 "Caduc y Cancelada" with target 8. Rows in any other state
            ' keep the button text from the template. A non-numeric state makes CInt throw, and
            ' the Catch below handles it.
            While lcont <= Me.dgResultados.Rows.Count - 1
                Select Case CInt(CType(Me.dgResultados.Rows(lcont).FindControl("txtEstado"), TextBox).Text)
                    Case 6
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion1"), LinkButton).Text = "Caduc y Aplicada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion1"), Label).Text = "7"
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion2"), LinkButton).Text = "Caduc y Cancelada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion2"), Label).Text = "8"
                    Case 7
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion1"), LinkButton).Text = "Caducada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion1"), Label).Text = "6"
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion2"), LinkButton).Text = "Caduc y Cancelada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion2"), Label).Text = "8"
                    Case 8
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion1"), LinkButton).Text = "Caducada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion1"), Label).Text = "6"
                        CType(Me.dgResultados.Rows(lcont).FindControl("btnOpcion2"), LinkButton).Text = "Caduc y Aplicada"
                        CType(Me.dgResultados.Rows(lcont).FindControl("lblOpcion2"), Label).Text = "7"
                End Select
                lcont += 1
            End While

        Catch ex As Exception
            ' Query and binding errors are shown on the page instead of causing a redirect.
            ' Page_Load clears this label on every request.
            lblErrores.Text = ex.Message
        End Try
        fc = New factFacturas
        ' Closing the connection after binding also ends the open reader.
        Conn.Close()
        Conn = Nothing
    End Sub
    Protected Sub BtnCincoMinutos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCincoMinutos.Click
        CincoMinutos(-5)
    End Sub

    Protected Sub BtnUltimaHora_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUltimaHora.Click
        CincoMinutos(-60)
    End Sub

    ''' <summary>
    ''' The window runs from now plus Minutos (a negative number) to one minute after now. With the
    ''' time at 14:35 and Minutos = -5, the start is 14:30 and the end is 14:36. The hour boxes take
    ''' the first two and last two characters of the short time, so "14:35" becomes "1435". The
    ''' boxes then go through Fechas.Hora5 inside DoDataBind.
    ''' </summary>
    Protected Sub CincoMinutos(ByVal Minutos As Integer)
        Dim DTMenos As Date = DateAdd(DateInterval.Minute, Minutos, Now())
        Dim DTAhora As Date = DateAdd(DateInterval.Minute, 1, Now())

        CFechaInicial.Value = DTMenos.ToShortDateString
        CFechaFinal.Value = DTAhora.ToShortDateString

        CHoraInicial.Text = Left(FormatDateTime(DTMenos, DateFormat.ShortTime), 2) & Right(FormatDateTime(DTMenos, DateFormat.ShortTime), 2)

        CHoraFinal.Text = Left(FormatDateTime(DTAhora, DateFormat.ShortTime), 2) & Right(FormatDateTime(DTAhora, DateFormat.ShortTime), 2)

        Call DoDataBind()
    End Sub

    ''' <summary>
    ''' Rebinds with whatever dates, hours and state filter the user typed, without resetting the
    ''' window.
    ''' </summary>
    Protected Sub BtnTodas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnTodas.Click
        Call DoDataBind()
    End Sub

    ''' <summary>
    ''' Deleting is used only to change state: no row is removed. The target state comes from
    ''' lblOpcion1, which DoDataBind filled for this row.
    ''' </summary>
    Protected Sub dgResultados_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles dgResultados.RowDeleting
        Dim NumTransaccion As Integer = CInt(CType(Me.dgResultados.Rows(e.RowIndex).FindControl("txtNumTransaccionPE"), TextBox).Text)
        Dim Estado As Integer = CInt(CType(Me.dgResultados.Rows(e.RowIndex).FindControl("lblOpcion1"), Label).Text)

        Dim Conn As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ConexionString As String = CStr(Application("Conexion"))
        Try
            Conn = New SqlConnection(ConexionString)
            Conn.Open()
            cmd.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, "")))
        End Try

        Try
            ' Both values went through CInt, so only digits are joined into the statement.
            Sql = "Update TTransaccionesPagoElectronico Set Estado = " & Estado.ToString & " Where NumTransaccionPE = " & NumTransaccion.ToString
            cmd.CommandText = Sql
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Me.lblErrores.Text = ex.Message
        End Try
        Conn.Close()
        Conn = Nothing
        ' Rebinding reloads the rows, so the buttons show the options for the new state. A row
        ' whose new state no longer matches the filter drops out of the grid.
        Me.DoDataBind()
    End Sub

    ''' <summary>
    ''' Works the same way as RowDeleting but applies the second option, whose target state comes
    ''' from lblOpcion2.
    ''' </summary>
    Protected Sub dgResultados_RowUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewUpdateEventArgs) Handles dgResultados.RowUpdating
        Dim NumTransaccion As Integer = CInt(CType(Me.dgResultados.Rows(e.RowIndex).FindControl("txtNumTransaccionPE"), TextBox).Text)
        Dim Estado As Integer = CInt(CType(Me.dgResultados.Rows(e.RowIndex).FindControl("lblOpcion2"), Label).Text)

        Dim Conn As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ConexionString As String = CStr(Application("Conexion"))
        Try
            Conn = New SqlConnection(ConexionString)
            Conn.Open()
            cmd.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, "")))
        End Try

        Try
            Sql = "Update TTransaccionesPagoElectronico Set Estado = " & Estado.ToString & " Where NumTransaccionPE = " & NumTransaccion.ToString
            cmd.CommandText = Sql
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Me.lblErrores.Text = ex.Message
        End Try
        Conn.Close()
        Conn = Nothing
        Me.DoDataBind()
    End Sub
End Class
