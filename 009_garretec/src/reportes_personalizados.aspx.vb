Imports System.Data.SqlClient
Imports System.Web

''' <summary>
''' Custom reports page; its controls are declared in the partial designer class.
''' </summary>
Public Class reportes_personalizados
    Inherits System.Web.UI.Page

    ' Forma de parametros de los reportes personalizados: lista los formatos (TFormatosReportes);
    ' para el elegido muestra las condiciones que piden sus columnas (TFormatosReportesColumnas) o,
    ' si es de tipo SQL, el panel de fechas, texto y numero que recibe su procedimiento; Aceptar
    ' abre reporte_personalizado.aspx con los valores.
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turning off caching makes the browser request this page from the server again instead of
        ' showing a stored copy, so the session and permission checks below run on every visit.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Session("Action") = "/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx"
        Dim cAcceso As AccesoGarretec

        ' When Bandera is 1 the request carries login fields, and the session's user number,
        ' nickname and station are rebuilt from ValidarUsuarioGARRETEC; otherwise the values
        ' already in the session are used unchanged.
        If Request("Bandera") = "1" Then
            cAcceso = New AccesoGarretec
            cAcceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = cAcceso.NumUsuarioGARRETEC
            Session("SobreNombre") = cAcceso.SobreNombre
            Session("NumEs") = Request("NumEs")
        End If

        ' A session without a numeric user number, such as an expired one, goes back to the login
        ' page with session=1 before any label or query uses it.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")

        'OBSERVAR EL PERMISO
        cAcceso = New AccesoGarretec
        ' Permiso is asked about the number 63. A result of 0 goes to the error page with the
        ' database and server in ref, and -1 fills the three message values and returns to the
        ' main page; any other result lets the page continue.
        Select Case cAcceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 63)
            Case 0 'Error
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 'Permiso Denegado
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Reportes Personalizados"
                Session("mensaje3") = "Opcion: Reportes Personalizados"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
        End Select

        ' El catalogo en que corren los reportes SQL; sin eleccion, el de la aplicacion.
        If Session("BD") & "" = "" Then Session("BD") = Application("BD")
        ' Shows the catalog settled just above, either the one chosen earlier in the session or
        ' the application's default.
        LBD.Text = Session("BD")
        CNumEs.Text = Session("NumEs")

        ' The form is filled only on first load; on postback the dropdown keeps its items and
        ' selection in view state, so the handlers below still see the user's choice.
        If Not Page.IsPostBack Then
            LlenarForma()
        End If
    End Sub

    ''' <summary>
    ''' Opens a new connection from Application("Conexion"), or redirects to the error page if
    ''' opening fails; each caller owns the returned connection and closes it in its own Finally
    ''' block.
    ''' </summary>
    Private Function Conectar() As SqlConnection
        Dim Conn As SqlConnection = Nothing
        Try
            Conn = New SqlConnection(Application("Conexion"))
            Conn.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Return Conn
    End Function

    ' Datos de la estacion y la lista de formatos.
    Private Sub LlenarForma()
        Dim Conn As SqlConnection = Conectar()
        Dim Cmd As New SqlCommand("", Conn)
        Dim Dr As SqlDataReader
        Try
            Cmd.CommandText = "Select RazonSocial, Siglas, RFC From TEstaciones Where NumEs = @NumEs"
            ' Val followed by CInt turns a missing or non-numeric station into 0 instead of
            ' raising an error; for example, "12abc" becomes 12.
            Cmd.Parameters.AddWithValue("@NumEs", CInt(Val(Session("NumEs") & "")))
            Dr = Cmd.ExecuteReader()
            ' If the station has no row, the three labels keep whatever text they already had.
            If Dr.Read() Then
                LRazonSocialEs.Text = Trim(Dr("RazonSocial"))
                LSiglasEs.Text = Trim(Dr("Siglas"))
                LRFC.Text = Trim(Dr("RFC"))
            End If
            ' The reader must be closed before the same command runs the next query, because the
            ' connection cannot start another query while this reader is open.
            Dr.Close()

            Cmd.CommandText = "Select NumFormatoReporte, Descripcion From TFormatosReportes Order by Descripcion"
            Dr = Cmd.ExecuteReader()
            TipoReporte.DataTextField = "Descripcion"
            ' The value of each item is NumFormatoReporte, which the handlers below convert with
            ' CInt to look up the chosen format.
            TipoReporte.DataValueField = "NumFormatoReporte"
            TipoReporte.DataSource = Dr
            TipoReporte.DataBind()
            Dr.Close()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cmd.CommandText))
        Finally
            Conn.Close()
        End Try
    End Sub

    Private Function Condiciones() As ASP.controles_condicion_reporte_ascx()
        Return New ASP.controles_condicion_reporte_ascx() {Condicion_reporte1, Condicion_reporte2, Condicion_reporte3, Condicion_reporte4, Condicion_reporte5, _
                                                           Condicion_reporte6, Condicion_reporte7, Condicion_reporte8, Condicion_reporte9, Condicion_reporte10}
    End Function

    ' Al elegir un formato se muestran sus condiciones: el panel de fechas para los de tipo SQL, o
    ' una condicion por cada columna que la pide (hasta diez).
    Private Sub TipoReporte_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoReporte.SelectedIndexChanged
        Dim Conn As SqlConnection = Conectar()
        Dim Cmd As New SqlCommand("", Conn)
        Dim Dr As SqlDataReader
        Dim I As Integer = 0

        ' Everything is hidden first so that conditions from a previously chosen format do not
        ' stay on screen; BtnAceptar decides what to save from these Visible flags.
        PanelFechas.Visible = False
        For Each C As ASP.controles_condicion_reporte_ascx In Condiciones()
            C.Visible = False
        Next
        Try
            ' The parameter is added once and serves both queries that follow on this command.
            Cmd.Parameters.AddWithValue("@NumFormatoReporte", CInt(TipoReporte.SelectedValue))
            Cmd.CommandText = "Select TipoReporte From TFormatosReportes Where NumFormatoReporte = @NumFormatoReporte"
            ' Appending "" turns a missing format or a null type into an empty string. Only a
            ' trimmed value of exactly "SQL" shows the date panel; any other value takes the
            ' column path.
            If Trim(Cmd.ExecuteScalar() & "") = "SQL" Then
                PanelFechas.Visible = True
            Else
                ' Only columns with a non-empty TipoCondicion get a control, taken in column
                ' order.
                Cmd.CommandText = "Select OrdenColumna, TipoCondicion, Descripcion From TFormatosReportesColumnas Where NumFormatoReporte = @NumFormatoReporte and TipoCondicion <> '' Order by OrdenColumna"
                Dr = Cmd.ExecuteReader()
                While Dr.Read() And I < 10
                    Condiciones()(I).MostrarCondicion(Dr("OrdenColumna"), Dr("TipoCondicion"), Trim(Dr("Descripcion")))
                    I += 1
                End While
                Dr.Close()
            End If
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cmd.CommandText))
        Finally
            Conn.Close()
        End Try
    End Sub

    ' Guarda los valores de las condiciones en las columnas del formato (los lee el procedimiento
    ' del reporte) o pasa los del panel de fechas en la direccion, y abre el reporte.
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' Nothing happens if the validators fail or no format is selected.
        If Not Page.IsValid Or TipoReporte.SelectedIndex < 0 Then Exit Sub
        Dim Url As String = "/garretec/reportes/reportespersonalizados/reporte_personalizado.aspx?TipoReporte=" & TipoReporte.SelectedValue & "&NumEs=" & Server.UrlEncode(Session("NumEs") & "")

        ' Both dates default to the current time, so the report receives a range even when neither
        ' the panel nor a Between condition supplies one.
        Session("FechaInicial") = Now
        Session("FechaFinal") = Session("FechaInicial")
        If PanelFechas.Visible Then
            ' Dashes in the typed date become slashes, and the time from Fechas.Hora5 is appended
            ' after a space; for example, 05-01-2024 becomes 05/01/2024 followed by that time.
            Session("FechaInicial") = Replace(Trim(CFechaInicial.Text), "-", "/") & " " & Fechas.Hora5(CHoraInicial.Text)
            Session("FechaFinal") = Replace(Trim(CFechaFinal.Text), "-", "/") & " " & Fechas.Hora5(CHoraFinal.Text)
            ' For SQL formats the values travel in the address, as well as in the session dates.
            Url &= "&FechaInicial=" & Server.UrlEncode(Session("FechaInicial")) & "&FechaFinal=" & Server.UrlEncode(Session("FechaFinal")) & _
                   "&Char=" & Server.UrlEncode(Trim(CCharr.Text)) & "&Float=" & Server.UrlEncode(Trim(CFloat.Text))
        Else
            Dim Conn As SqlConnection = Conectar()
            ' For column formats the values are stored in the table row of each shown column, so
            ' the report reads them from there rather than from the address.
            Dim Cmd As New SqlCommand("Update TFormatosReportesColumnas Set Valor1 = @Valor1, Valor2 = @Valor2 Where NumFormatoReporte = @NumFormatoReporte and OrdenColumna = @OrdenColumna", Conn)
            Try
                For Each C As ASP.controles_condicion_reporte_ascx In Condiciones()
                    If C.Visible Then
                        ' The command is reused, so the previous column's parameters must be
                        ' cleared before new ones are added.
                        Cmd.Parameters.Clear()
                        Cmd.Parameters.AddWithValue("@Valor1", C.Valor1)
                        Cmd.Parameters.AddWithValue("@Valor2", C.Valor2)
                        Cmd.Parameters.AddWithValue("@NumFormatoReporte", CInt(TipoReporte.SelectedValue))
                        Cmd.Parameters.AddWithValue("@OrdenColumna", C.NumColumnaReporte)
                        Cmd.ExecuteNonQuery()
                        ' A Between condition's two values also become the session date range; if
                        ' several columns use Between, the last one wins.
                        If C.TipoCondicion = "Between" Then
                            Session("FechaInicial") = C.Valor1
                            Session("FechaFinal") = C.Valor2
                        End If
                    End If
                Next
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cmd.CommandText))
            Finally
                Conn.Close()
            End Try
        End If
        ' Reached once the Finally block has closed the connection; the report opens with the
        ' address built above.
        Response.Redirect(Url)
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Cancel leaves without saving anything.
        Response.Redirect("/garretec/index.aspx")
    End Sub

End Class
