Imports MsgBox
Imports System.Web.UI.WebControls
''' <summary>
''' Lets a user who holds permission 83 choose an invoice series and a number range, list the
''' non-cancelled invoices in that range, and reprint the ones that are checked. Page_Load checks
''' the user and the session's series and reads the workstation's IVA and NumEs. On first load it
''' also fills the series list and sets both range boxes to the series counter minus one.
''' BtnBuscarFacturas_Click binds the matching invoices to DatosFacturas, and
''' BtnRealizarFacturas_Click asks a yes/no question through Mensaje. Yes renumbers each checked
''' invoice in one transaction before printing; No prints the checked invoices unchanged. Both paths
''' build one text, write it through Facturas.GenerarArchivoFactura and put any pop-up scripts into
''' lblEjecutar.
''' </summary>
Public Class reimpresion
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    ''' <summary>
    ''' Init handler that only calls InitializeComponent, whose body is empty, so nothing is set up
    ''' here.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Runs on every request, postbacks included, and before the button and Mensaje handlers. The
    ''' login, permission and workstation checks repeat each time, while the series data and the
    ''' range boxes are filled only on the first load, so the user's edits and selection survive a
    ''' postback.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Cleared on every request; because Load runs before the event handlers, only the Mensaje
        ' handler that runs in this same request can leave scripts in the label.
        lblEjecutar.Text = ""
        Session.Item("Action") = "/garretec/facturacion/reimpresion.aspx?algo=0"

        ' With Bandera=1 the request carries CSobreNombre, CClave and NumEs, which AccesoGarretec
        ' checks; the user number and nickname it returns replace the session values. Other
        ' requests rely on what the session already holds.
        If Request.Item("Bandera") = "1" Then
            Dim PermisoOperacion As New AccesoGarretec
            PermisoOperacion.ValidarUsuarioGARRETEC(Application("Conexion"), Request.Item("CSobreNombre"), Request.Item("CClave"), Request.Item("NumEs"))
            Session.Item("Usuario_GARRETEC") = PermisoOperacion.NumUsuarioGARRETEC
            Session.Item("SobreNombre") = PermisoOperacion.SobreNombre
            Session.Item("NumEs") = Request.Item("NumEs")
            LUsuario.Text = Session.Item("SobreNombre")
        End If

        ' A missing or non-numeric user number in the session sends the user to the main page with
        ' session=1. Response.Redirect with one argument ends the response, so none of the code
        ' below runs.
        If Not IsNumeric(Session.Item("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        'Revisar Permisos para esta pagina 83
        Dim PermisoOperacion2 As New AccesoGarretec

        ' Permission 83 is looked up for the session user. A result of 0 goes to the error page
        ' with the database and server names, and -1 leaves three messages in the session for the
        ' main page. Any other value, 1 included, lets the page continue.
        Select Case PermisoOperacion2.Permiso(Application("Conexion"), Session.Item("Usuario_GARRETEC"), 83)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session.Item("mensaje1") = "Usuario no tiene Privilegios"
                Session.Item("mensaje2") = "Privilegio Denegado: Reimprimir facturas"
                Session.Item("mensaje3") = "Opcion: Reimprimir facturas"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select


        ' Inicialización de Variables 
        Dim ConnGarretec As SqlClient.SqlConnection = Nothing
        ' Each handler builds its own connection and command, because nothing is kept between
        ' requests.
        Dim Cmd As New SqlClient.SqlCommand
        Dim SDR As SqlClient.SqlDataReader = Nothing
        Dim Sentencia As String = ""
        Dim StrConn As String = Application("Conexion")

        ' Session values are compared late-bound, and Nothing = "" is True, so a missing NumSerie1
        ' key also counts as no series chosen. Regresar holds this page's address with algo=2 so
        ' that selecciona_serie can return here.
        If Session.Item("NumSerie1") = "" Then
            Session.Item("Regresar") = "/garretec/facturacion/reimpresion.aspx?algo=2"
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If

        ' The change-series button shows only when NumSerie2 is "1"; its handler clears both keys,
        ' so the next load goes through the redirect above.
        If Session.Item("NumSerie2") = "1" Then
            BtnCambiarSerie.Visible = True
        Else
            BtnCambiarSerie.Visible = False
        End If

        ' Abre la Conección
        Try
            ConnGarretec = New SqlClient.SqlConnection(StrConn)
            ConnGarretec.Open()
            Cmd.Connection = ConnGarretec
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Encontrar IVA y NumEs
        Try
            ' Looks for the workstation row that matches both the client's REMOTE_HOST and the
            ' session NumEs, and takes IVA from TEstaciones through a correlated subquery. With no
            ' such row Read returns False and reading SDR("IVA") throws, so the Catch sends the
            ' user to the page that registers a workstation. A missing session NumEs makes
            ' ToString throw and takes the same path.
            Sentencia = "Select NumEs, IVA=(Select IVA From TEstaciones Where NumEs = TEstacionesTrabajo.NumEs) " & _
                        "From TEstacionesTrabajo " & _
                        "Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            Cmd.Parameters.AddWithValue("@NumEs", Session.Item("NumEs").ToString)
            Cmd.CommandText = Sentencia
            SDR = Cmd.ExecuteReader
            SDR.Read()
            CIVA.Text = SDR("IVA")
            CNumEs.Text = SDR("NumEs")
            SDR.Close()
        Catch
            ConnGarretec.Close()
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        'buscar si existe el NumFacturaSerie Original
        If Not Page.IsPostBack Then
            'buscar si existe el NumFacturaSerie Original
            Sentencia = "Select " & vbTab & _
                                "NumSerie, Descripcion, NumFacturaSerie " & _
                                "From TSeriesFact " & _
                                "Where NumSerie = @NumSerie"
            ' First load only: reads the session's series number, description and current counter
            ' NumFacturaSerie into CNumSerie, CDescripcionSerie and CNumFactura. The later
            ' handlers read these controls rather than the session.
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("@NumSerie", Session.Item("NumSerie1"))
            Try
                Cmd.CommandText = Sentencia
                SDR = Cmd.ExecuteReader
                SDR.Read()
                CNumFactura.Text = SDR("NumFacturaSerie")
                CNumSerie.Text = SDR("NumSerie")
                CDescripcionSerie.Text = SDR("Descripcion")
                SDR.Close()
            Catch
                ' An unknown series number makes Read return False and the column read throw; the
                ' user is sent back to choose a series, with Regresar carrying opcion=1 and the
                ' request's NumEmpresa.
                ConnGarretec.Close()
                Session.Item("Regresar") = "/garretec/facturacion/reimpresion.aspx?opcion=1&NumEmpresa=" & Request.Item("NumEmpresa")
                Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
            End Try

            'llenar el combo de las series
            Try
                ' Every series with NumSerie > 0 is listed as "description counter" with NumSerie
                ' as the value. Str right-pads a number to a fixed width with spaces, so the inner
                ' trims are needed: description "A" with counter 120 shows as "A 120".
                Sentencia = "Select LTrim(RTrim(Descripcion))+' '+LTrim(RTrim(Str(NumFacturaSerie))) as Descripcion, NumSerie From TSeriesFact Where NumSerie > 0 Order By Descripcion, NumFacturaSerie"
                Cmd.CommandText = Sentencia
                SDR = Cmd.ExecuteReader()
                CSerie.DataTextField = "Descripcion"
                CSerie.DataValueField = "NumSerie"
                CSerie.DataSource = SDR
                CSerie.DataBind()
                ' Preselects the session's series. If it is missing from the list, FindByValue
                ' returns Nothing, IndexOf gives -1 and the selection is cleared.
                CSerie.SelectedIndex = CSerie.Items.IndexOf(CSerie.Items.FindByValue(CNumSerie.Text))
            Catch
                ConnGarretec.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=59&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
            Finally
                ' The reader is closed here whether or not binding succeeded; DataBind has already
                ' read every row.
                SDR.Close()
            End Try
            'llenar rangos
            CFacturaInicial.Text = CNumFactura.Text - 1
            ' Both bounds default to counter minus one. Mensaje_YesChoosed uses the stored counter
            ' as the next number to issue, so this is the last issued invoice: counter "120" gives
            ' the range 119 to 119. The subtraction converts the text late-bound.
            CFacturaFinal.Text = CNumFactura.Text - 1
        End If
        ' Closed on every request; a postback only needs the workstation lookup above.
        ConnGarretec.Close()
    End Sub

    ''' <summary>
    ''' Lists the non-cancelled invoices of the selected series whose numbers lie between the two
    ''' boxes, both ends included. Factura joins the series description and Str(NumFactura), which
    ''' leaves padding spaces between them. The Mensaje handlers read cells 0 and 1 of each grid row
    ''' as NumFactura and NumSerie, so that column order must hold.
    ''' </summary>
    Private Sub BtnBuscarFacturas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarFacturas.Click
        ' Inicialización de Variables 
        Dim ConnGarretec As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim SDR As SqlClient.SqlDataReader = Nothing
        Dim Sentencia As String = ""
        Dim StrConn As String = Application("Conexion")

        ' Abre la Conección
        Try
            ConnGarretec = New SqlClient.SqlConnection(StrConn)
            ConnGarretec.Open()
            Cmd.Connection = ConnGarretec
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'buscar las Facturas en el rango especificado
        Sentencia = "Select " & _
                    "NumFactura, NumSerie, " & _
                    "Factura=(Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(NumFactura), " & _
                    "RazonSocial=(Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                    "Concepto, Monto " & _
                    "From TFacturas " & _
                    "Where NumSerie = @NumSerie" & _
                          " and Cancelada = 0 and NumFactura Between @FacturaInicial" & _
                                                                " and @FacturaFinal"
        Cmd.Parameters.AddWithValue("@NumSerie", CSerie.SelectedItem.Value.ToString)
        ' The bounds go in as text, and SQL Server converts them to compare with NumFactura. Text
        ' that is not a number makes the query fail, and the Catch redirects with err=-1.
        Cmd.Parameters.AddWithValue("@FacturaInicial", CFacturaInicial.Text)
        Cmd.Parameters.AddWithValue("@FacturaFinal", CFacturaFinal.Text)
        Try
            Cmd.CommandText = Sentencia
            SDR = Cmd.ExecuteReader
            DatosFacturas.DataSource = SDR
            DatosFacturas.DataBind()
            SDR.Close()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
        Finally
            ConnGarretec.Close()
        End Try

        ' Records the series that was listed, so renumbering and printing use it rather than the
        ' series read on first load.
        CNumSerie.Text = CSerie.SelectedItem.Value.ToString
        PanelFacturas.Visible = True
    End Sub

    ''' <summary>
    ''' Clears both series keys, so the next load of this page has to redirect to series selection;
    ''' Regresar brings the user back here without a query string.
    ''' </summary>
    Private Sub BtnCambiarSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCambiarSerie.Click
        Session.Item("NumSerie1") = ""
        Session.Item("NumSerie2") = ""
        Session.Item("Regresar") = "/garretec/facturacion/reimpresion.aspx"
        Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
    End Sub

    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        Cancelar()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Cancelar()
    End Sub

    ''' <summary>
    ''' Both cancel buttons end here and leave for the main page without changing anything.
    ''' </summary>
    Sub Cancelar()
        Response.Redirect("/garretec/garretec.aspx")
    End Sub

    ''' <summary>
    ''' Builds F&lt;Descripcion&gt;.txt under the FolderFacturas folder. It throws ArgumentException
    ''' if the full path does not start with that folder plus a separator. With the folder mapped to
    ''' C:\f\, "A" gives C:\f\FA.txt and passes. "\..\..\x" resolves to C:\x.txt and throws, and the
    ''' callers' Catch turns that into err=911.
    ''' </summary>
    Private Function ArchivoFacturaSerie(ByVal Descripcion As String) As String
        Dim Carpeta As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(Server.MapPath(Application.Item("FolderFacturas") + "F.txt")))
        Dim Archivo As String = System.IO.Path.GetFullPath(Server.MapPath(Application.Item("FolderFacturas") + "F" + Descripcion & ".txt"))
        If Not Archivo.StartsWith(Carpeta.TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
            Throw New System.ArgumentException("Descripcion de serie no valida para el nombre de archivo")
        End If
        Return Archivo
    End Function

    Private Sub BtnRealizarFacturas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRealizarFacturas.Click
        ' Only shows the question about printing with another folio; the work happens in
        ' Mensaje_YesChoosed or Mensaje_NoChoosed, raised by the Mensaje control on a later
        ' postback.
        Mensaje.ShowConfirmation("¿Desea Imprimir las Facturas con otro Folio?", "", True, True)
    End Sub

    ''' <summary>
    ''' Gives each checked invoice a new number in the current series inside one transaction, then
    ''' prints the new invoices. Each copy is inserted, the old row is cancelled and its TMovs and
    ''' TArticulosFactura rows are moved to the new number. Any failing step rolls back every
    ''' invoice done so far. Electronic cancellation and printing run only after the commit.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        ' Inicialización de Variables 
        Dim ConnGarretec As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim SDR As SqlClient.SqlDataReader = Nothing
        Dim Sentencia As String = ""
        Dim StrConn As String = Application("Conexion")
        Dim ListaFacturas As New ArrayList
        Dim ListaFacturasFE As New ArrayList
        Dim ListaFechas As New ArrayList
        Dim Fecha_Emision, Fecha_Pago, Concepto, TextoFacturas, InfoAdicional, ArchivoT, RutaArchivo, _
         Mensaje As String
        Dim Monto, MontoPagado As Double
        Dim SerieElectronica, i As Integer
        Dim Periodo, NumFacturaSustituta As String
        Dim NumUsuario, NumEmpresa, TipoPago, TipoFactura As Integer
        Dim Trans As SqlClient.SqlTransaction

        ' Abre la Conección
        Try
            ConnGarretec = New SqlClient.SqlConnection(StrConn)
            ConnGarretec.Open()
            Trans = ConnGarretec.BeginTransaction()
            Cmd.Connection = ConnGarretec
            Cmd.Transaction = Trans
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'obtener y actualizar el Numero de Factura
        Sentencia = "Select NumFacturaSerie From TSeriesFact With (UpdLock) Where NumSerie = @NumSerie"
        ' UpdLock keeps an update lock on the series row until commit or rollback, so two
        ' concurrent reprints of one series cannot read the same counter. The counter is read
        ' again here rather than taken from the value shown at first load.
        Cmd.Parameters.Clear()
        Cmd.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
        Try
            Cmd.CommandText = Sentencia
            SDR = Cmd.ExecuteReader
            SDR.Read()
            ' From here on CNumFactura is the running counter: the number the next copy receives.
            CNumFactura.Text = SDR.Item("NumFacturaSerie")
            SDR.Close()
        Catch
            Trans.Rollback()
            ConnGarretec.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
        End Try

        'Volver a Imprimir las Facturas Seleccionadas
        For i = 0 To DatosFacturas.Items.Count - 1
            ' Rows are handled in grid order, and each checked row takes the next consecutive
            ' number.
            If CType(DatosFacturas.Items(i).FindControl("ChkFacturar"), CheckBox).Checked Then
                'buscar en TFcturas
                Sentencia = "Set DateFormat dmy " & _
                            "Select * From TFacturas " & _
                            "Where NumFactura = @NumFactura" & _
                            " and NumSerie = @NumSerie" & _
                            " and Cancelada = 0"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@NumFactura", DatosFacturas.Items(i).Cells(0).Text)
                Cmd.Parameters.AddWithValue("@NumSerie", DatosFacturas.Items(i).Cells(1).Text)
                Try
                    Cmd.CommandText = Sentencia
                    SDR = Cmd.ExecuteReader
                    SDR.Read()
                    NumEmpresa = SDR.Item("NumEmpresa")
                    ' Rebuilt as short date plus short time text; short time is hh:mm, so the copy
                    ' keeps the issue time only to the minute. The insert sends this string, and
                    ' Set DateFormat dmy tells SQL Server how to read it.
                    Fecha_Emision = FormatDateTime(SDR.Item("Fecha_Emision"), vbShortDate) & " " & FormatDateTime(SDR.Item("Fecha_Emision"), vbShortTime)
                    Concepto = SDR.Item("Concepto")
                    NumUsuario = SDR.Item("NumUsuario")
                    Monto = SDR.Item("Monto")
                    MontoPagado = SDR.Item("MontoPagado")
                    TipoPago = SDR.Item("TipoPago")
                    InfoAdicional = SDR.Item("InfoAdicional")
                    TipoFactura = SDR.Item("TipoFactura")
                    SerieElectronica = SDR.Item("SerieElectronica")
                    Try
                        ' A NULL column returns DBNull, which cannot be assigned to a String, so
                        ' the Catch stores "". Fecha_Pago is handled the same way below.
                        NumFacturaSustituta = SDR.Item("NumFacturaSustituta")
                    Catch
                        NumFacturaSustituta = ""
                    End Try
                    Try
                        Fecha_Pago = FormatDateTime(SDR.Item("Fecha_Pago"), vbShortDate) & " " & FormatDateTime(SDR.Item("Fecha_Pago"), vbShortTime)
                    Catch
                        Fecha_Pago = ""
                    End Try
                    SDR.Close()
                Catch
                    Trans.Rollback()
                    ConnGarretec.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=45&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try

                'Generar nueva Factura
                Cmd.Parameters.Clear()
                ' An empty Fecha_Pago fails IsDate, so the insert that leaves Fecha_Pago out of
                ' the column list is used.
                If IsDate(Fecha_Pago) Then
                    Sentencia = "Set DateFormat dmy " & _
                                "Insert Into TFacturas " & _
                                "(NumFactura, NumEmpresa, Fecha_Emision, Concepto, NumUsuario, " & _
                                "Monto, MontoPagado, TipoPago, InfoAdicional, TipoFactura, NumSerie, NumFacturaSustituta, Fecha_Pago) " & _
                                "Values(@NumFactura,@NumEmpresa,@Fecha_Emision,@Concepto," & _
                                "@NumUsuario,@Monto,@MontoPagado," & _
                                "@TipoPago,@InfoAdicional,@TipoFactura,@NumSerie" & _
                                ",@NumFacturaSustituta,@Fecha_Pago)"
                    Cmd.Parameters.AddWithValue("@Fecha_Pago", Fecha_Pago)
                Else
                    Sentencia = "Set DateFormat dmy " & _
                                "Insert Into TFacturas " & _
                                "(NumFactura, NumEmpresa, Fecha_Emision, Concepto, NumUsuario, " & _
                                "Monto, MontoPagado, TipoPago, InfoAdicional, TipoFactura, NumSerie, NumFacturaSustituta) " & _
                                "Values(@NumFactura,@NumEmpresa,@Fecha_Emision,@Concepto," & _
                                "@NumUsuario,@Monto,@MontoPagado," & _
                                "@TipoPago,@InfoAdicional,@TipoFactura,@NumSerie" & _
                                ",@NumFacturaSustituta)"
                End If
                ' The copy takes the new number and CNumSerie; every other inserted value comes
                ' from the old row.
                Cmd.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                Cmd.Parameters.AddWithValue("@NumEmpresa", NumEmpresa)
                Cmd.Parameters.AddWithValue("@Fecha_Emision", Fecha_Emision)
                Cmd.Parameters.AddWithValue("@Concepto", Concepto)
                Cmd.Parameters.AddWithValue("@NumUsuario", NumUsuario)
                Cmd.Parameters.AddWithValue("@Monto", Monto)
                Cmd.Parameters.AddWithValue("@MontoPagado", MontoPagado)
                Cmd.Parameters.AddWithValue("@TipoPago", TipoPago)
                Cmd.Parameters.AddWithValue("@InfoAdicional", InfoAdicional)
                Cmd.Parameters.AddWithValue("@TipoFactura", TipoFactura)
                Cmd.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                Cmd.Parameters.AddWithValue("@NumFacturaSustituta", NumFacturaSustituta)
                Try
                    Cmd.CommandText = Sentencia
                    Cmd.ExecuteNonQuery()
                Catch
                    Trans.Rollback()
                    ConnGarretec.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=918&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try

                'Cancelar vieja factura
                Sentencia = "Update TFacturas  " & _
                            "set Cancelada = 1  " & _
                            "Where NumFactura = @NumFactura" & _
                            " and NumSerie = @NumSerie"
                ' Cancelling the old row removes it from later searches, which filter on Cancelada
                ' = 0, so it cannot be renumbered twice.
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@NumFactura", DatosFacturas.Items(i).Cells(0).Text)
                Cmd.Parameters.AddWithValue("@NumSerie", DatosFacturas.Items(i).Cells(1).Text)
                Try
                    Cmd.CommandText = Sentencia
                    Cmd.ExecuteNonQuery()
                Catch
                    Trans.Rollback()
                    ConnGarretec.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try

                If SerieElectronica = 1 Then
                    ' The ListItem stores the old number as Text and the old series as Value; the
                    ' cancellation loop after the commit reads them back in that order.
                    ListaFacturasFE.Add(New ListItem(DatosFacturas.Items(i).Cells(0).Text, DatosFacturas.Items(i).Cells(1).Text))
                End If

                'TMovs
                Sentencia = "Update TMovs " & _
                            "set NumFactura = @NumFacturaNueva, NumSerie = @NumSerieNueva" & _
                            " Where NumFactura = @NumFactura" & _
                            " and NumSerie = @NumSerie"
                ' Moves the old invoice's TMovs rows to the new number and series; the same is
                ' done for TArticulosFactura next, so the copy keeps the old invoice's linked
                ' rows.
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@NumFacturaNueva", CNumFactura.Text)
                Cmd.Parameters.AddWithValue("@NumSerieNueva", CNumSerie.Text)
                Cmd.Parameters.AddWithValue("@NumFactura", DatosFacturas.Items(i).Cells(0).Text)
                Cmd.Parameters.AddWithValue("@NumSerie", DatosFacturas.Items(i).Cells(1).Text)
                Try
                    Cmd.CommandText = Sentencia
                    Cmd.ExecuteNonQuery()
                Catch
                    Trans.Rollback()
                    ConnGarretec.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=919&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try

                'TArtCulosFactura
                Sentencia = "Update TArticulosFactura " & _
                            "set NumFactura = @NumFacturaNueva, NumSerie = @NumSerieNueva" & _
                            " Where NumFactura = @NumFactura" & _
                            " and NumSerie = @NumSerie"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@NumFacturaNueva", CNumFactura.Text)
                Cmd.Parameters.AddWithValue("@NumSerieNueva", CNumSerie.Text)
                Cmd.Parameters.AddWithValue("@NumFactura", DatosFacturas.Items(i).Cells(0).Text)
                Cmd.Parameters.AddWithValue("@NumSerie", DatosFacturas.Items(i).Cells(1).Text)
                Try
                    Cmd.CommandText = Sentencia
                    Cmd.ExecuteNonQuery()
                Catch
                    Trans.Rollback()
                    ConnGarretec.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=920&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try


                ' Records the new number and original date for printing, then advances the counter
                ' late-bound: "120" + 1 gives 121.
                ListaFacturas.Add(CNumFactura.Text)
                ListaFechas.Add(Fecha_Emision)
                CNumFactura.Text = CNumFactura.Text + 1
            End If
        Next


        'Actualizar TSeriesFact el nuevo numero de factura
        Sentencia = "Update TSeriesFact " & _
                    "set NumFacturaSerie = @NumFacturaSerie" & _
                    " Where NumSerie = @NumSerie"
        Cmd.Parameters.Clear()
        ' Stores the counter, which is now one past the last number used. When no row is checked
        ' it writes back the value read under the lock.
        Cmd.Parameters.AddWithValue("@NumFacturaSerie", CNumFactura.Text)
        Cmd.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
        Try
            Cmd.CommandText = Sentencia
            Cmd.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            ConnGarretec.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
        End Try

        ' Para el Procedimiento
        Try
            ' Only here do the inserts, cancellations, moves and the counter update become
            ' permanent together; a failed commit is rolled back and reported.
            Trans.Commit()
        Catch
            Trans.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
        Finally
            ConnGarretec.Close()
        End Try

        'Cancelar facturas con serie electrónica
        For i = 0 To ListaFacturasFE.Count - 1
            Dim ltm As ListItem
            ltm = ListaFacturasFE.Item(i)
            ' Runs after the commit, outside the transaction, once for each old invoice whose
            ' SerieElectronica was 1.
            Facturas.CancelarFacturaElectronica(StrConn, CInt(ltm.Text.Trim), CInt(ltm.Value.Trim))
        Next

        'Imprimir las facturas
        RutaArchivo = ""
        ' Periodo is year and two-digit month, so month 3 becomes "03"; the loop below recomputes
        ' it from each invoice's own date.
        Periodo = String.Format("{0}{1}", CDate(Fecha_Emision).Year.ToString, CDate(Fecha_Emision).Month.ToString.PadLeft(2, "0"))

        Mensaje = ""
        For i = 0 To ListaFacturas.Count - 1
            Fecha_Emision = ListaFechas.Item(i).ToString
            Periodo = String.Format("{0}{1}", CDate(Fecha_Emision).Year.ToString, CDate(Fecha_Emision).Month.ToString.PadLeft(2, "0"))
            ' The True argument and the invoice's original date are what differ from the No path,
            ' which passes False and Now. Each result is appended to TextoFacturas.
            Dim temp As String = Facturas.ImprimirFactura(StrConn, CInt(ListaFacturas.Item(i).ToString), CInt(CNumSerie.Text), CDbl(CIVA.Text), CDate(Fecha_Emision), True, Application.Item("BD_FEC"), False, False)
            TextoFacturas = TextoFacturas & temp
            If Left(temp, 2) = "00" Then
                ' A result starting "00" carries text after the code: the code is dropped, the
                ' rest trimmed, and "%0d" turned into a space. Text starting MENSAJE opens the
                ' message window. Any other text is taken as a file under /FE-PDF/<Periodo>/ and
                ' opened with the window features in session VentanaFE, in a window named with i
                ' so each invoice opens its own.
                RutaArchivo = Right(temp, temp.Length - 2).Trim.Replace("%0d", " ")
                If Left(RutaArchivo, 7) = "MENSAJE" Then
                    Mensaje = Mensaje & "<script>window.open('/centro/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & RutaArchivo & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                Else
                    Mensaje = Mensaje + "<script>window.open('/FE-PDF/" + Periodo + _
                    "/" + RutaArchivo.Trim + "','FacturaElectronica" + i.ToString + "','" + Session.Item("VentanaFE") + "');</script>"
                End If
            End If
            If Left(temp, 2) = "01" Or Left(temp, 7) = "MENSAJE" Then
                ' For "01" or MENSAJE results only RutaArchivo changes; Mensaje gains nothing, so
                ' no window opens for them.
                RutaArchivo = "MENSAJE " & Right(temp, temp.Length - 2)
                Mensaje = Mensaje & ""
            End If
            ' ListaFacturas has at most one entry per grid row, so this always holds and every
            ' result is followed by CR LF.
            If i < DatosFacturas.Items.Count Then
                TextoFacturas = TextoFacturas & Chr(13) & Chr(10)
            End If
        Next
        Try
            Select Case TextoFacturas
                Case "0"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
                Case "1"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                Case Else
                    ' ArchivoFacturaSerie can throw for a description that resolves outside the
                    ' invoice folder; the Catch below reports that as err=911.
                    ArchivoT = ArchivoFacturaSerie(Trim(CDescripcionSerie.Text))
                    Facturas.GenerarArchivoFactura(ArchivoT, Trim(CDescripcionSerie.Text), TextoFacturas, Request.ServerVariables("REMOTE_ADDR"))
            End Select
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=911&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
        End Try
        ' A Label writes its text into the page as is, so the script tags run in the browser when
        ' the response loads.
        lblEjecutar.Text = Mensaje
    End Sub

    ''' <summary>
    ''' Prints the checked invoices again under their current numbers and changes nothing in the
    ''' database. Periodo comes from today's month, not the invoices' dates.
    ''' </summary>
    Private Sub Mensaje_NoChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.NoChoosed
        Dim Conn As SqlClient.SqlConnection = Nothing, Cmd As New SqlClient.SqlCommand, Sentencia As String
        Dim DR As SqlClient.SqlDataReader
        Dim Imprimir, Concepto As String, Periodo As String
        Dim StrConn As String = Application("Conexion")
        Dim j As Integer
        Dim RutaArchivo, ArchivoT, Mensaje As String

        Concepto = ""
        RutaArchivo = ""
        Periodo = String.Format("{0}{1}", Now.Year.ToString, Now.Month.ToString.PadLeft(2, "0"))
        Mensaje = ""

        Try
            Conn = New SqlClient.SqlConnection(StrConn)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Para cada factura
        For j = 0 To DatosFacturas.Items.Count - 1
            If CType(DatosFacturas.Items(j).FindControl("ChkFacturar"), CheckBox).Checked Then

                'buscar en TFcturas
                Try
                    Sentencia = "Set DateFormat dmy " & _
                                "Select Fecha_Emision From TFacturas " & _
                                "Where NumFactura = @NumFactura" & _
                                " and NumSerie = @NumSerie" & _
                                " and Cancelada = 0"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@NumFactura", DatosFacturas.Items(j).Cells(0).Text)
                    Cmd.Parameters.AddWithValue("@NumSerie", DatosFacturas.Items(j).Cells(1).Text)
                    Cmd.CommandText = Sentencia
                    DR = Cmd.ExecuteReader
                    DR.Read()
                    DR.Close()
                Catch
                    Conn.Close()
                    ' A failed lookup closes the connection and redirects with err=45 before
                    ' anything is printed for that row.
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=45&error=" + QuitarCambioDeLinea(Err.Description, Sentencia))
                End Try

                'Imprimir
                Imprimir = Facturas.ImprimirFactura(StrConn, CInt(DatosFacturas.Items(j).Cells(0).Text), CInt(CNumSerie.Text), CDbl(CIVA.Text), Now, False, Application.Item("BD_FEC"), False, False).ToString
                ' Concepto is used as the buffer for the printed text, in the same way as
                ' TextoFacturas in the Yes path. The number comes from the grid, the series from
                ' CNumSerie, which the search set to the listed series.
                Concepto = Concepto & Imprimir
                If Left(Imprimir, 2) = "00" Then
                    RutaArchivo = Right(Imprimir, Imprimir.Length - 2).Trim.Replace("%0d", " ")
                    If Left(RutaArchivo, 7) = "MENSAJE" Then
                        Mensaje = Mensaje & "<script>window.open('/centro/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & RutaArchivo & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                    Else
                        ' The PDF path uses the current month's Periodo; the window name carries j
                        ' so each invoice opens its own window.
                        Mensaje = Mensaje + "<script>window.open('/FE-PDF/" + Periodo + _
                        "/" + RutaArchivo.Trim + "','FacturaElectronica" + j.ToString + "','" + Session.Item("VentanaFE") + "');</script>"
                    End If
                End If
                If Left(Imprimir, 2) = "01" Or Left(Imprimir, 7) = "MENSAJE" Then
                    RutaArchivo = "MENSAJE " & Right(Imprimir, Imprimir.Length - 2)
                    Mensaje = Mensaje & ""
                End If
                If j < DatosFacturas.Items.Count Then
                    ' j never reaches the row count inside the loop, so every printed result is
                    ' followed by CR LF.
                    Concepto = Concepto & Chr(13) & Chr(10)
                End If
            End If
        Next
        Try
            Select Case Concepto
                Case "0"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
                Case "1"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + QuitarCambioDeLinea(Err.Description, ""))
                Case Else
                    ' The same file step as the Yes path: an invalid description throws here and
                    ' is reported as err=911.
                    ArchivoT = ArchivoFacturaSerie(Trim(CDescripcionSerie.Text))
                    Facturas.GenerarArchivoFactura(ArchivoT, Trim(CDescripcionSerie.Text), Concepto, Request.ServerVariables("REMOTE_ADDR"))
            End Select
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=911&error=" + QuitarCambioDeLinea(Err.Description, ""))
        Finally
            ' The connection, opened before the loop, is closed here on both success and error.
            Conn.Close()
        End Try
        ' The pop-up scripts built above reach the browser through the label, just as in the Yes
        ' path.
        lblEjecutar.Text = Mensaje
    End Sub

End Class
