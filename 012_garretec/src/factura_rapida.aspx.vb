Imports System.Math
Imports System.Data
Imports System.Data.SqlClient

Partial Class factura_rapida
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included. It authenticates the user, checks permissions,
    ''' makes sure an invoice series and a registered workstation exist, and loads both. On the
    ''' first request only, it also fills the company data, payment types, product list, departments
    ''' and the editable grid row. Each `Response.Redirect` here uses the one-argument form, which
    ''' ends the response, so nothing after a redirect runs on that request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Dim SQLComm As SqlCommand
        Dim DbConn As SqlConnection
        Dim SQLStmt As String
        Dim conexion As String
        Dim AccesoGarretec As AccesoGarretec
        Dim DRFac As SqlDataReader = Nothing

        Session("Action") = "/garretec/facturacion/factura_rapida.aspx?algo=0"

        ' When another page sends its own credentials with Bandera=1, `ValidarUsuarioGARRETEC`
        ' validates them. The resulting user number and nickname then replace whatever the session
        ' held.
        If Request("Bandera") = "1" Then ' ---Cuando venga de otra Pagina
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")

            LUsuario.Text = Session("SobreNombre")
        End If

        ' A missing or failed login leaves a non-numeric user number in the session, so the user
        ' is sent back to the main page before any data is touched.
        If IsNumeric(Session("Usuario_GARRETEC")) = False Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        AccesoGarretec = New AccesoGarretec
        ' Permission 79 controls entry to this page. 0 goes to the error page with the current
        ' error text, -1 stores three messages in the session for the main page to show, and 1
        ' falls through and continues.
        Select Case AccesoGarretec.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 79)
            Case 0
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Factura Rapida"
                Session("mensaje3") = "Opcion: Factura Rapida"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        ' Permission 123 does not block entry. It is stored as "0" or "1" and later decides
        ' whether an electronic-series invoice lets the user choose the emission date.
        Select Case AccesoGarretec.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 123)
            Case 0
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
            Case -1
                Session("Opcion123") = "0"
            Case 1
                Session("Opcion123") = "1"
        End Select


        DbConn = Nothing
        SQLComm = New SqlCommand
        DRFac = Nothing
        SQLStmt = ""
        conexion = Application("Conexion")

        ' An invoice series must be chosen first. The return address keeps the company number so
        ' the series page can come back to this same company.
        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/garretec/facturacion/factura_rapida.aspx?NumEmpresa=" & Request("NumEmpresa")
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If

        ' The change-series button appears only when the session flag is exactly "1".
        If Session("NumSerie2") = "1" Then
            BtnCambiarSerie.Visible = True
        Else
            BtnCambiarSerie.Visible = False
        End If

        CNumEmpresa.Text = Request("NumEmpresa")

        ' If the connection cannot be opened, the error page is shown and the response ends.
        Try
            DbConn = New SqlConnection(conexion)
            DbConn.Open()
            SQLComm.Connection = DbConn

        Catch ex As Exception
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        ' The tab character inside the statement is only whitespace for SQL Server.
        SQLStmt = "Select " & vbTab & "NumSerie, Descripcion, NumFacturaSerie, SerieElectronica From TSeriesFact " & "Where NumSerie = @NumSerie"

        Try
            SQLComm.CommandText = SQLStmt
            SQLComm.Parameters.Clear()
            SQLComm.Parameters.AddWithValue("@NumSerie", Session("NumSerie1"))
            ' If the series does not exist, `Read` returns False and reading a column throws. That
            ' lands in the Catch, which sends the user to pick a series again. `LNumFactura` joins
            ' the series description and the next number, so "A" and 125 give "A125".
            DRFac = SQLComm.ExecuteReader()
            DRFac.Read()
            CNumFactura.Text = DRFac("NumFacturaSerie")
            CNumSerie.Text = DRFac("NumSerie")
            CDescripcionSerie.Text = DRFac("Descripcion")
            LNumFactura.Text = DRFac("Descripcion") + DRFac("NumFacturaSerie").ToString
            ' An electronic series allows up to 999 detail lines (checked when the invoice is
            ' saved) and shows the electronic-invoice control. Without permission 123 the date
            ' fields are hidden and both the session and the text box are pinned to today's short
            ' date.
            If DRFac("SerieElectronica") = 1 Then
                'Maximo 999 lineas de detalle de Factura
                Session("NumArtFact") = 999
                controlFacturacionElectronica.Visible = True
                If Session("Opcion123") = 1 Then
                    CFechaEmision.Visible = True
                    LFechaEmision.Visible = True
                Else
                    CFechaEmision.Visible = False
                    LFechaEmision.Visible = False
                    Session("FechaEmision") = FormatDateTime(Now(), DateFormat.ShortDate)
                    CFechaEmision.Text = FormatDateTime(Now(), DateFormat.ShortDate)
                End If
            Else
                controlFacturacionElectronica.Visible = False
            End If
            DRFac.Close()
        Catch
            ' The connection is closed before redirecting because the redirect ends the request.
            DbConn.Close()
            Session("Regresar") = "/garretec/facturacion/factura_rapida.aspx?NumEmpresa=" & Request("NumEmpresa")
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End Try

        ' The workstation must match both the caller's REMOTE_HOST and the session's station
        ' number. Its IVA comes from `TEstaciones` and is kept in `CIVA` as a percentage, later
        ' divided by 100. With no matching row, reading the column throws and the user is sent to
        ' register the workstation.
        SQLStmt = "Select NumEs, IVA=(Select IVA From TEstaciones Where NumEs = TEstacionesTrabajo.NumEs) From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"

        Try
            SQLComm.CommandText = SQLStmt
            SQLComm.Parameters.Clear()
            SQLComm.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            SQLComm.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            DRFac = SQLComm.ExecuteReader()
            DRFac.Read()
            CIVA.Text = DRFac("IVA")
            CNumEs.Text = DRFac("NumEs")
            DRFac.Close()
        Catch
            DbConn.Close()
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        ' Everything in this block runs only on the first request. Postbacks keep the controls'
        ' state and rebuild the grid through its own event handlers.
        If Page.IsPostBack = False Then
            controlFacturacionElectronica.Cambiar(False)
            Dim DataSQL As SqlDataAdapter
            Dim DS As New DataSet

            Try
                ' Comment number 3 of the station, if present and not cancelled, pre-fills the
                ' additional-information box. The empty Catch leaves the box as it was when there
                ' is no such comment.
                SQLStmt = "Select Comentario From TComentarios Where Numes = @NumEs and NumComentario = 3 and Cancelado = 0"
                SQLComm.CommandText = SQLStmt
                SQLComm.Parameters.Clear()
                SQLComm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                DRFac = SQLComm.ExecuteReader()
                DRFac.Read()
                CInfoAdicional.Text = DRFac("Comentario")
            Catch
            Finally
                DRFac.Close()
            End Try

            Try
                ' The address is built in SQL as street, colony, city and state description, each
                ' trimmed. Any failure, including an unknown company where `Read` finds no row,
                ' goes to the error page with code 160.
                SQLStmt = "Select NumEmpresa, RazonSocial, Siglas, RFC, FechaUltFact, Direccion=LTrim(RTrim(Direccion))+' '+LTrim(RTrim(Colonia))+', '+Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) From TEmpresas Where NumEmpresa = @NumEmpresa"
                SQLComm.CommandText = SQLStmt
                SQLComm.Parameters.Clear()
                SQLComm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                DRFac = SQLComm.ExecuteReader()
                DRFac.Read()

                CNumEmpresa.Text = DRFac("NumEmpresa")
                LRazonSocial.Text = DRFac("RazonSocial")
                LSiglas.Text = DRFac("Siglas")
                LRFC.Text = DRFac("RFC")
                LDireccion.Text = DRFac("Direccion")

                ' A date already kept in the session from an earlier request wins over today's
                ' date.
                If Session("FechaEmision") = "" Then
                    CFechaEmision.Text = FormatDateTime(Now(), DateFormat.ShortDate)
                Else
                    CFechaEmision.Text = Session("FechaEmision")
                End If
            Catch
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=160&ref=" + CNumEmpresa.Text + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            Finally
                DRFac.Close()
            End Try

            Try
                SQLStmt = "Select TipoPago, Descripcion=LTrim(RTrim(Descripcion)) From TTPago "

                ' The adapter is built on the already-open connection. `Fill` leaves an open
                ' connection open, so the same connection and adapter are reused for the later
                ' fills.
                DataSQL = New SqlDataAdapter(SQLStmt, DbConn)
                DataSQL.Fill(DS, "TTPago")

                CTipoPago.DataTextField = "Descripcion"
                CTipoPago.DataValueField = "TipoPago"
                CTipoPago.DataSource = DS.Tables("TTPago").DefaultView
                CTipoPago.DataBind()

                ' Setting the selection in code does not raise `SelectedIndexChanged`.
                ' `CambioTipoPago` is therefore called directly so the account-number field
                ' matches the preselected "Efectivo".
                CTipoPago.SelectedIndex = CTipoPago.Items.IndexOf(CTipoPago.Items.FindByText("Efectivo"))
                CambioTipoPago()
            Catch
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=68&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            End Try


            ' On the first request the grid has no items, so `CreateDataSource` returns only the
            ' blank input row. Edit index 0 makes that row the editable one.
            DatosFactura.DataSource = CreateDataSource(False)
            DatosFactura.EditItemIndex = 0
            DatosFactura.DataBind()


            Try
                ' Producto2 keeps the numeric code. Producto becomes "code#Codigo", for example 12
                ' and "GAS" give "12#GAS"; `LTrim` removes the padding that `Str` adds. Later code
                ' splits this value on '#' to recover 12.
                SQLStmt = "Select Producto2 = Producto, Producto=LTrim(RTrim(Str(Producto)))+'#'+Codigo, IEPS, Descripcion, Tipo, PrecioFact, FolioVales From TProductos Where Producto > 0 "
                ' The adapter's existing select command is reused with new text. Its earlier
                ' parameters are irrelevant because this query has none.
                DataSQL.SelectCommand.CommandText = SQLStmt
                DataSQL.Fill(DS, "TProductos")

                ' The last grid item is always the input row, so its product drop-down is filled
                ' here.
                CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataTextField = "Descripcion"
                CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataValueField = "Producto"
                CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataSource = DS.Tables("TProductos").DefaultView
                CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataBind()

                ' `CPrecioFact` holds every product's type, price, voucher folio and IEPS.
                ' `CreateDataSource` reads them by cell position (0 code, 2 type, 3 price, 4
                ' folio, 5 IEPS), so this grid's column layout must keep those positions.
                CPrecioFact.DataSource = DS.Tables("TProductos").DefaultView
                CPrecioFact.DataBind()
            Catch
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=56&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            End Try

            'LLENAR COMBO DE DEPTOS'
            Try
                ' The placeholder with value "0" is put first. Saving a credit invoice refuses to
                ' continue while it is still selected. The empty Catch leaves the list without the
                ' placeholder if the query fails.
                SQLStmt = "Select NumDepto, Descripcion From TDeptos Where NumEmpresa = @NumEmpresa"


                DataSQL.SelectCommand.CommandText = SQLStmt
                DataSQL.SelectCommand.Parameters.Clear()
                DataSQL.SelectCommand.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                DataSQL.Fill(DS, "TDeptos")

                CNumDepto.DataTextField = "Descripcion"
                CNumDepto.DataValueField = "NumDepto"
                CNumDepto.DataSource = DS.Tables("TDeptos").DefaultView
                CNumDepto.DataBind()

                Dim ItemSeleccionar As ListItem = New ListItem

                ItemSeleccionar.Text = "Seleccionar Depto"
                ItemSeleccionar.Value = "0"

                CNumDepto.Items.Insert(0, ItemSeleccionar)
            Catch
            End Try

            ' The two compare validators bound the emission date between
            ' `Fechas.FechaFacturacionInicial()` and today.
            REFechaEmision.ValueToCompare = Fechas.FechaFacturacionInicial()
            REFechaEmision2.ValueToCompare = FormatDateTime(Now(), DateFormat.ShortDate)
        End If

        ' The date is copied back to the session on every request, so it survives postbacks and
        ' the return trip from the series page.
        If CFechaEmision.Text <> "" Then
            Session("FechaEmision") = CFechaEmision.Text
        End If

        DbConn.Close()
    End Sub

    ''' <summary>
    ''' Leaves without saving and returns to the company list with opcion=1.
    ''' </summary>
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?opcion=1")
    End Sub

    ''' <summary>
    ''' Saves the invoice in one transaction. For each grid line it writes the line, updates stock
    ''' and voucher folios, and writes a movement row; it then updates the company balance for
    ''' credit and runs the `FacturaRapida` procedure. Only after the commit does it produce the
    ''' printable file and redirect. Any failed step rolls back and goes to the error page, so
    ''' partial invoices are not committed.
    ''' </summary>
    Private Sub BtnRealizarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRealizarFactura.Click

        Dim SQLComm As SqlCommand
        Dim DbConn As SqlConnection = Nothing
        Dim Tran As SqlTransaction = Nothing
        Dim TipoMov As String
        Dim Renglon As Integer
        Dim Saldo As Double
        Dim Factura2 As String
        Dim Saldo2 As Double
        Dim TipoEmpresa As Integer
        Dim Credito As String
        Dim Producto As String
        Dim StrProducto As String
        Dim ArtFactIeps As String
        Dim ArtFactPrecio As String
        Dim ArtFactIVA As Double
        Dim ArtFactIVATotal As Double
        Dim ArtFactIEPSTotal As Double
        Dim ArtFactImporte As String
        Dim AmbasFacturas As String
        Dim MensajeWS As String
        Dim AnoMesEnCurso As String
        Dim DirLocalPDF As String
        Dim TipoFacturacion As Integer
        Dim swFacturaElectronica As Boolean

        Dim DRCarga As SqlDataReader = Nothing
        Dim SQLStmt As String = ""
        Dim Conect As String = Application("Conexion")

        SQLComm = New SqlCommand

        Try
            DbConn = New SqlConnection(Conect)
            DbConn.Open()
            ' Every command below must carry this transaction, so it is attached once to the
            ' shared `SQLComm`.
            Tran = DbConn.BeginTransaction()
            SQLComm.Connection = DbConn
            SQLComm.Transaction = Tran
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            ' The balance is read inside the transaction. Each credit line then lowers a local
            ' copy, and the final value is written back at the end.
            SQLStmt = "Select Saldo, TipoEmpresa From TEmpresas Where NumEmpresa = @NumEmpresa"
            SQLComm.CommandText = SQLStmt
            SQLComm.Parameters.Clear()
            SQLComm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            DRCarga = SQLComm.ExecuteReader()
            DRCarga.Read()
            Saldo = DRCarga("Saldo")
            TipoEmpresa = DRCarga("TipoEmpresa")
            DRCarga.Close()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=916&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try

        ' The comparison is textual. Paid equal to total means cash: movement type 2, and Factura2
        ' is 5 for vouchers or 3 otherwise. Any difference means credit, allowed only for
        ' companies of type 2: movement type 3, and Factura2 is 5 or 4. "100" and "100.00" count
        ' as different here.
        If CMonto.Text = CTotal.Text Then
            TipoMov = "2"
            Credito = "Contado"
            If CVales.Text = "2" Then
                Factura2 = "5"
            Else
                Factura2 = "3"
            End If
        Else
            If TipoEmpresa <> 2 Then
                Mensaje.ShowMessage("No puedes hacer una Factura de Credito si la Empresa no es de Credito")
                ' Closing the connection with the transaction still pending discards it, so
                ' nothing from this click is stored.
                DbConn.Close()
                Exit Sub
            Else
                If CVales.Text = "2" Then
                    Factura2 = "5"
                Else
                    Factura2 = "4"
                End If

                TipoMov = "3"
                Credito = "Credito"
                ' An empty paid amount is treated as 0, meaning fully on credit.
                If CMonto.Text = "" Then
                    CMonto.Text = "0"
                End If
                ' With the department placeholder still selected, the department controls are
                ' shown and the user must pick one before the credit sale can be saved.
                If CNumDepto.SelectedItem.Value = 0 Then
                    CNumDepto.Visible = True
                    LNumDepto.Visible = True
                    Mensaje.ShowMessage("¿La Empresa es de Credito, desea cargar estas ventas a la cuenta de la Empresa, Seleccione un Departamento para Continuar?")
                    DbConn.Close()
                    Exit Sub
                End If
            End If
        End If

        ' The count excludes the trailing input row. With a 999 limit, 1000 real lines (1001
        ' items) are rejected. The limit does not apply in comments mode, because then only one
        ' line is written.
        If (DatosFactura.Items.Count - 1 > Session("NumArtFact")) And ChkComentarios.Checked = False Then
            DbConn.Close()
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=912&error=Grid " + DatosFactura.Items.Count.ToString + "&sql=Session " + Session("NumArtFact").ToString, String))
        End If

        ' Stops one short of the last item, because the last item is the blank input row.
        For Renglon = 0 To DatosFactura.Items.Count - 2
            ' The grid cells are offset by one from the data columns: Cells(5) is the product
            ' code, 6 the type, 7 the line amount, 8 the unit IEPS, 9 the line IEPS, 10 the line
            ' IVA and 11 the original price. The variable names do not follow that order
            ' (`ArtFactIeps` holds the amount), but the insert below uses each cell in its
            ' matching column.
            StrProducto = CType(DatosFactura.Items(Renglon).FindControl("LCantidad"), Label).Text
            Producto = CType(DatosFactura.Items(Renglon).FindControl("LProducto"), Label).Text
            ArtFactPrecio = DatosFactura.Items(Renglon).Cells(11).Text
            ArtFactImporte = CType(DatosFactura.Items(Renglon).FindControl("LImporte"), Label).Text
            ArtFactIeps = DatosFactura.Items(Renglon).Cells(7).Text
            ArtFactIEPSTotal = CDbl(DatosFactura.Items(Renglon).Cells(8).Text)
            ArtFactIVATotal = CDbl(DatosFactura.Items(Renglon).Cells(9).Text)
            ArtFactIVA = DatosFactura.Items(Renglon).Cells(10).Text

            ' The invoice concept text lists every line. Type "1" lines read as litres, and the
            ' shown unit price includes IVA: with a price of 20 and 16% IVA it prints 23.2000.
            If ChkComentarios.Checked = False Then
                If DatosFactura.Items(Renglon).Cells(6).Text = "1" Then
                    AmbasFacturas &= FormatNumber(StrProducto, -1) & " Litros de " & Trim(Producto) & " (" & FormatNumber((CDbl(ArtFactPrecio) * (1 + CDbl(CIVA.Text) / 100)), 4) & ") "
                Else
                    AmbasFacturas &= FormatNumber(StrProducto, -1) & " " & Trim(Producto) & " (" & FormatNumber((CDbl(ArtFactPrecio) * (1 + CDbl(CIVA.Text) / 100)), 4) & ") "
                End If

                Try
                    SQLStmt = "Insert Into TArticulosFactura (NumFactura, NumSerie, Volumen, Descripcion, " _
                    & "Precio, Monto, IEPS, TotalIEPS, TotalIVA) " _
                    & "Values (@NumFactura, @NumSerie" _
                    & "," & StrProducto & ",@Descripcion," _
                    & ArtFactPrecio & "," & ArtFactIeps & ", " & ArtFactIEPSTotal.ToString & ", " & ArtFactIVATotal.ToString & ", " & ArtFactIVA.ToString & ")"

                    SQLComm.CommandText = SQLStmt
                    SQLComm.Parameters.Clear()
                    SQLComm.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                    SQLComm.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                    SQLComm.Parameters.AddWithValue("@Descripcion", Trim(Producto))
                    SQLComm.ExecuteNonQuery()
                Catch
                    Tran.Rollback()
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=131&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
                End Try
            End If
            ' Only type 0 and type 2 products touch `TProductos`. The inner test repeats the outer
            ' one, so the statement always lowers `Disponibles` and raises `FolioVales` by the
            ' quantity; a quantity of 5 moves both by 5.
            If DatosFactura.Items(Renglon).Cells(6).Text = "0" Or DatosFactura.Items(Renglon).Cells(6).Text = "2" Then

                If DatosFactura.Items(Renglon).Cells(6).Text = "0" Or DatosFactura.Items(Renglon).Cells(6).Text = "2" Then
                    SQLStmt = "Set Disponibles = Disponibles - " & CType(DatosFactura.Items(Renglon).FindControl("LCantidad"), Label).Text & ", FolioVales = FolioVales + " & CType(DatosFactura.Items(Renglon).FindControl("LCantidad"), Label).Text
                Else
                    SQLStmt = "Set Disponibles = Disponibles - " & CType(DatosFactura.Items(Renglon).FindControl("LCantidad"), Label).Text
                End If

                SQLStmt = "Update TProductos " & SQLStmt & " Where Producto = " & DatosFactura.Items(Renglon).Cells(5).Text

                Try
                    SQLComm.CommandText = SQLStmt
                    SQLComm.ExecuteNonQuery()
                Catch
                    Tran.Rollback()
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=914&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
                End Try
            End If

            ' `Saldo2` keeps the balance before this line. On credit, meaning numerically paid is
            ' less than total, the line amount times (1+IVA/100) is subtracted with thousands
            ' separators removed: a balance of 500 and a line of 100 at 16% gives 384.
            Saldo2 = Saldo

            If IsNumeric(CMonto.Text) AndAlso IsNumeric(CTotal.Text) AndAlso CDbl(CMonto.Text) < CDbl(CTotal.Text) Then
                Saldo -= CDbl(Replace(FormatNumber(CDbl(ArtFactImporte) * (1 + CDbl(CIVA.Text) / 100), -1), ",", ""))
            End If

            ' One movement row is written per line, recording the balance before and after, the
            ' line amount, the product code, the quantity and the original price.
            SQLStmt = "Insert Into TMovs (NumEs, NumEmpresa, NumUsuario, TipoMov, Fecha, Descripcion, SaldoAnt, Saldo, Monto, Producto, Volumen, NumFactura, NumSerie, PRECIO) " _
            & "Values(@NumEs,@NumEmpresa," & Session("Usuario_GARRETEC").ToString & " ," & TipoMov & ",GetDate(),'Venta Xostrador " _
            & Credito & "'," & Saldo2.ToString & "," & Saldo.ToString & "," & _
            Replace(FormatNumber(ArtFactIeps, -1), ",", "") & "," & DatosFactura.Items(Renglon).Cells(5).Text & "," & _
            StrProducto & ",@NumFactura,@NumSerie, " & _
            ArtFactPrecio & ")"

            Try
                SQLComm.CommandText = SQLStmt
                SQLComm.Parameters.Clear()
                SQLComm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                SQLComm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                SQLComm.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                SQLComm.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                SQLComm.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            End Try
        Next

        ' In comments mode the whole invoice becomes one line whose description is the
        ' additional-information text. Its IVA is taken out of the total: 116 at 16% gives
        ' 116/1.16*0.16 = 16. Clearing the box leaves the procedure's `InfoAdicional` argument
        ' empty.
        If ChkComentarios.Checked Then
            AmbasFacturas = CInfoAdicional.Text
            CInfoAdicional.Text = ""

            Try
                SQLStmt = "Insert Into TArticulosFactura (NumFactura, NumSerie, Descripcion, " _
                & "Monto, TotalIVA) " _
                & "Values (@NumFactura, @NumSerie" _
                & ",@Descripcion,@Total, " & CDbl(CType(((CDbl(CTotal.Text) / (1 + (CDbl(CIVA.Text) / 100))) * (CDbl(CIVA.Text) / 100)), Double)).ToString & ")"

                SQLComm.CommandText = SQLStmt
                SQLComm.Parameters.Clear()
                SQLComm.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                SQLComm.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                SQLComm.Parameters.AddWithValue("@Descripcion", AmbasFacturas)
                SQLComm.Parameters.AddWithValue("@Total", CTotal.Text)
                SQLComm.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=131&ref=Comentarios es el Concepto de la Factura&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            End Try
        End If

        ' The company balance is written only for credit, using the value left after all lines
        ' were subtracted.
        If IsNumeric(CMonto.Text) AndAlso IsNumeric(CTotal.Text) AndAlso CDbl(CMonto.Text) < CDbl(CTotal.Text) Then

            SQLStmt = "Update TEmpresas Set Saldo = " & Saldo.ToString & " Where NumEmpresa = @NumEmpresa"

            Try
                SQLComm.CommandText = SQLStmt
                SQLComm.Parameters.Clear()
                SQLComm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                SQLComm.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=915&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
            End Try
        End If

        Try
            ' SET DATEFORMAT dmy makes the server read the emission date text as day/month/year.
            ' The description and additional information are cut to 255 characters before being
            ' passed.
            SQLStmt = "Set DateFormat dmy Exec FacturaRapida @NumEs,@NumEmpresa," & Session("Usuario_GARRETEC").ToString & ",@Fecha,@NumSerie,@NumFactura,@Total,@Monto,@Descripcion," & CTipoPago.SelectedItem.Value & ",@InfoAdicional," & Factura2
            SQLComm.Parameters.Clear()
            SQLComm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            SQLComm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            SQLComm.Parameters.AddWithValue("@Fecha", CFechaEmision.Text)
            SQLComm.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
            SQLComm.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
            SQLComm.Parameters.AddWithValue("@Total", CTotal.Text)
            SQLComm.Parameters.AddWithValue("@Monto", CMonto.Text)
            SQLComm.Parameters.AddWithValue("@Descripcion", Left(AmbasFacturas, 255))
            SQLComm.Parameters.AddWithValue("@InfoAdicional", Left(CInfoAdicional.Text, 255))
            ' When the account-number field is shown and has at least 4 non-blank characters, a
            ' second statement in the same batch stores it on the new invoice.
            If (txtNumCtaPago.Visible = True) And (txtNumCtaPago.Text.Trim.Length >= 4) Then
                SQLStmt &= " Update TFacturas " & _
                " Set NumCtaPago = @NumCtaPago" & _
                " Where NumFactura = @NumFactura" & _
                " and NumSerie = @NumSerie"
                SQLComm.Parameters.AddWithValue("@NumCtaPago", txtNumCtaPago.Text.Trim)
            End If
            SQLComm.CommandText = SQLStmt
            SQLComm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=122&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try

        Try
            ' Only a successful commit lets the code continue to the printing step. A failed
            ' commit is rolled back and reported with code 502.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=502&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try


        Dim NameFile As String = "" ' El nombre de la factura para imprimir inicializado a blanco

        ' Builds the year plus a two-digit month, so month 3 becomes "03" after the year. The list
        ' page receives it as the folder of the electronic file.
        AnoMesEnCurso = String.Format("{0}{1}", CDate(CFechaEmision.Text).Year.ToString(), CDate(CFechaEmision.Text).Month.ToString.PadLeft(2, "0"))

        ' A control value of 2 asks `ImprimirFactura` for an electronic invoice. A value of 3
        ' later blanks the file name sent to the list page.
        TipoFacturacion = controlFacturacionElectronica.DameValor()

        If TipoFacturacion = 2 Then
            swFacturaElectronica = True
        Else
            swFacturaElectronica = False
        End If

        'Si tuvo exito la obtencion de datos a facturar
        MensajeWS = Facturas.ImprimirFactura(Conect, CNumFactura.Text, CNumSerie.Text, CDbl(CIVA.Text), CDate(CFechaEmision.Text), True, Application("BD_FEC"), swFacturaElectronica, False)

        ' `ImprimirFactura` returns "0" for a connection error, "1" for a query error, or content.
        ' Content starting with "00" carries a file name ("00ABC" gives "ABC"); content starting
        ' with "01" or "MENSAJE" becomes "MENSAJE " plus the rest. Every content case is also
        ' written to F plus the series description plus .txt in the invoice folder, together with
        ' the caller's address.
        Try
            Select Case MensajeWS
                'Error de Conexion a Bases de Datos en el WS
                Case "0"
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
                    'Error al hacer la consulta a la BD
                Case "1"
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
                    'Tiene datos para Facturar
                Case Else
                    DirLocalPDF = Server.MapPath(CType(Application("FolderFacturas") + "F" + Trim(CDescripcionSerie.Text) & ".txt", String))

                    If Left(MensajeWS, 2) = "00" Then
                        NameFile = Right(MensajeWS, MensajeWS.Length - 2)
                    End If
                    If Left(MensajeWS, 2) = "01" Then
                        NameFile = "MENSAJE " & Right(MensajeWS, MensajeWS.Length - 2)
                    End If
                    If Left(MensajeWS, 7) = "MENSAJE" Then
                        NameFile = "MENSAJE " & Right(MensajeWS, MensajeWS.Length - 7)
                    End If
                    Facturas.GenerarArchivoFactura(DirLocalPDF, Trim(CDescripcionSerie.Text), MensajeWS, Request.ServerVariables("REMOTE_ADDR"))
            End Select
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=911&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try
        ' The connection stays open until here; the commit does not close it.
        DbConn.Close()

        If TipoFacturacion = 3 Then
            NameFile = ""
        End If

        Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?CarpetaEnFE_PDF=" & AnoMesEnCurso & "&NombreArchivoFacturaElectronica=" & encripta.QuitarCambioDeLinea(NameFile, "") & "&opcion=1")
    End Sub

    ''' <summary>
    ''' Clearing both series values makes `Page_Load` send the user to the series page on the next
    ''' request. The return address brings them back to the same company.
    ''' </summary>
    Private Sub BtnCambiarSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCambiarSerie.Click
        Session("NumSerie1") = ""
        Session("NumSerie2") = ""
        Session("Regresar") = "/garretec/facturacion/factura_rapida.aspx?NumEmpresa=" & Request("NumEmpresa")
        Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")

    End Sub


    ''' <summary>
    ''' Rebuilds the grid's table from the current items. Rows marked for deletion are dropped, and
    ''' their names are taken out of `NotIn`. When `Eliminar` is False, the input row becomes a new
    ''' priced line. A blank input row is always appended last. Along the way `CTotal`, `CMonto`,
    ''' `CVales` and `NotIn` are recomputed, and the product drop-down filters depend on them.
    ''' </summary>
    Function CreateDataSource(ByVal Eliminar As Boolean) As ICollection
        ' The total is reset and then summed again from the kept rows, so deleted rows stop
        ' counting.
        CTotal.Text = "0"
        Dim dt As DataTable = New DataTable
        Dim dr As DataRow
        ' "0,1,2" allows every product type. After the loop only the last kept row decides: a
        ' voucher row (type 2) limits choices to vouchers, and any other row limits them to types
        ' 0 and 1.
        CVales.Text = "0,1,2"

        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("PrecioFact", GetType(String)))
        dt.Columns.Add(New DataColumn("ImporteDesglosado", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("PrecioReal", GetType(String)))


        Dim Cont As Integer

        For Cont = 0 To DatosFactura.Items.Count - 2
            If CType(DatosFactura.Items(Cont).FindControl("ChkEliminar"), CheckBox).Checked = False Then

                dr = dt.NewRow
                dr(0) = CType(DatosFactura.Items(Cont).FindControl("LCantidad"), Label).Text
                dr(1) = CType(DatosFactura.Items(Cont).FindControl("LProducto"), Label).Text
                dr(2) = CType(DatosFactura.Items(Cont).FindControl("LPrecioFact"), Label).Text
                dr(3) = CType(DatosFactura.Items(Cont).FindControl("LImporte"), Label).Text
                dr(4) = DatosFactura.Items(Cont).Cells(5).Text
                dr(5) = DatosFactura.Items(Cont).Cells(6).Text
                dr(6) = DatosFactura.Items(Cont).Cells(7).Text
                dr(7) = DatosFactura.Items(Cont).Cells(8).Text
                dr(8) = DatosFactura.Items(Cont).Cells(9).Text
                dr(9) = DatosFactura.Items(Cont).Cells(10).Text
                dr(10) = DatosFactura.Items(Cont).Cells(11).Text

                dt.Rows.Add(dr)

                If DatosFactura.Items(Cont).Cells(6).Text = "2" Then
                    CVales.Text = "2"
                Else
                    CVales.Text = "0,1"
                End If

                ' Cells(7) is the line amount with IVA. The paid amount follows the total, so the
                ' default is a cash sale.
                CTotal.Text = CDbl(CTotal.Text) + CDbl(DatosFactura.Items(Cont).Cells(7).Text)
                CMonto.Text = CTotal.Text

            Else
                ' Removes the deleted product's name from the quoted exclusion list. From
                ' "'A','B'", deleting B matches ",'B'" and leaves "'A'".
                NotIn.Text = Replace(NotIn.Text, "'" & CType(DatosFactura.Items(Cont).FindControl("LProducto"), Label).Text & "',", "")
                NotIn.Text = Replace(NotIn.Text, ",'" & CType(DatosFactura.Items(Cont).FindControl("LProducto"), Label).Text & "'", "")
            End If
        Next

        dr = dt.NewRow


        ' A new line is priced only when adding, not when deleting, and only once the grid exists.
        If DatosFactura.Items.Count > 0 And Eliminar = False Then

            Dim Str As Array
            ' The selected value "12#GAS" splits into "12", the product code. Values without '#'
            ' give the whole number.
            Str = Split(Trim(CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Value.ToString), "#")
            Dim CodProducto As Integer = Str(0)

            Dim TipoProducto As Integer
            Dim Descripcion As String
            Dim Cantidad As Double
            Dim Cantidad2 As Double
            Dim PrecioFact As Double
            Dim PrecioReal As Double
            Dim ProCodigo As Integer
            Dim FolioVales As Integer
            Dim Ieps As Double

            ' Scans the price grid for the code. If nothing matches, type and price stay 0, and
            ' type 0 then yields an amount of 0.
            For Cont = 0 To CPrecioFact.Items.Count - 1

                If CPrecioFact.Items(Cont).Cells(0).Text = CodProducto Then
                    TipoProducto = CPrecioFact.Items(Cont).Cells(2).Text
                    PrecioFact = CPrecioFact.Items(Cont).Cells(3).Text
                    PrecioReal = CPrecioFact.Items(Cont).Cells(3).Text
                    ProCodigo = CPrecioFact.Items(Cont).Cells(0).Text
                    FolioVales = CPrecioFact.Items(Cont).Cells(4).Text
                    Ieps = CPrecioFact.Items(Cont).Cells(5).Text
                End If
            Next

            ' Type 1 takes an amount and derives units: 500 at 22.50 gives 22.22. Type 0 takes
            ' units and derives the amount: 3 at 15 gives 45.
            If TipoProducto = 1 Then
                Cantidad2 = CDbl(FormatNumber((CDbl(CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text) / PrecioFact), 2))
                Cantidad = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text
                Descripcion = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Text
                CVales.Text = "0,1"
            ElseIf TipoProducto = 0 Then
                Cantidad2 = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text
                Cantidad = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text * PrecioFact
                Descripcion = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Text
                CVales.Text = "0,1"
            ElseIf TipoProducto = 2 Then
                Cantidad2 = CDbl(FormatNumber((CDbl(CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text) / PrecioFact), 2))
                Cantidad = CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text
                Descripcion = Trim((CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Text)) & " (" & FolioVales.ToString & "-" & (FolioVales + Cantidad2 - 1).ToString & ")"
                CVales.Text = "2"
                If Matematicas.Entero(Cantidad2) = False Then
                    Mensaje.ShowMessage("Cantidad incorrecta de vales, el monto no coincide con una cantidad de vales")
                    Agrego.Text = "0"
                    GoTo Renglon
                End If
            End If

            ' The line amount is added to the running total, and the paid amount follows it again.
            CTotal.Text = CDbl(CTotal.Text) + Cantidad

            CMonto.Text = CTotal.Text

            ' The added product's name joins the exclusion list, so it cannot be picked twice.
            If NotIn.Text <> "" Then
                NotIn.Text &= ","
            End If

            NotIn.Text &= "'" & CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Text & "'"

            Dim importeIEPSLinea As Double
            ' Line IEPS is units times unit IEPS; it stays 0 when the product has none.
            If Ieps > 0 Then
                importeIEPSLinea = Cantidad2 * Ieps
            End If

            ' Converts the price to its pre-IVA value while keeping IEPS outside the division: a
            ' price of 23.20 with no IEPS at 16% gives 20.
            PrecioFact = (PrecioFact - Ieps) / (1 + CDbl(CIVA.Text) / 100) + Ieps

            ' Line IVA comes from the amount minus IEPS: 116 with no IEPS at 16% gives 16.
            ' `ImporteDesglosado` is that same base plus IEPS, which is 100.
            Dim totalIVALinea As Double = (Cantidad - importeIEPSLinea) / (1 + CDbl(CIVA.Text) / 100) * (CDbl(CIVA.Text) / 100)

            ' The row columns follow the table built above. Column 6 keeps the amount with IVA,
            ' which the totals and the saved invoice read, and column 10 keeps the product's
            ' original price.
            dr(0) = Cantidad2
            dr(1) = Descripcion
            dr(2) = FormatCurrency(PrecioFact, 4)
            dr(3) = FormatCurrency((((Cantidad - importeIEPSLinea) / (1 + CDbl(CIVA.Text) / 100)) + importeIEPSLinea), -1)
            dr(4) = ProCodigo
            dr(5) = TipoProducto
            dr(6) = Cantidad
            dr(7) = Ieps
            dr(8) = importeIEPSLinea
            dr(9) = totalIVALinea
            dr(10) = PrecioReal
            dt.Rows.Add(dr)
            ' Tells the grid command handler that a row was added, so it moves the edit index down
            ' by one.
            Agrego.Text = "1"
        End If
' Reached normally or by the jump for a wrong voucher amount. Either way the blank input row is
' appended.
Renglon:
        dr = dt.NewRow
        dr(0) = ""
        dr(1) = ""
        dr(2) = ""
        dr(3) = ""
        dr(4) = ""
        dr(5) = ""
        dr(6) = ""
        dr(7) = ""
        dr(8) = ""
        dr(9) = ""
        dr(10) = ""
        dt.Rows.Add(dr)
        Dim dv As DataView = New DataView(dt)

        ' With only the blank row left, the exclusion list is reset to one fixed name. This keeps
        ' it non-empty, so the "not in (...)" built from it always has a parameter.
        If dv.Count = 1 Then
            NotIn.Text = "'DIANA'"
        End If

        Return dv
    End Function

    ''' <summary>
    ''' Handles the grid's commands. It checks stock for type 0 products, rebuilds the grid with the
    ''' input row added as a line, recomputes the total labels, and refills the input row's
    ''' drop-down without used names and with only the allowed types.
    ''' </summary>
    Private Sub DatosFactura_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosFactura.ItemCommand
        Dim DataSQL As SqlDataAdapter
        Dim Str As Array
        Dim CodProducto As Integer
        Dim Tot As Double
        Dim Tot2 As Double
        Dim DbConn As SqlConnection = Nothing
        Dim SQLComm As New SqlCommand
        Dim Cont As Integer
        Dim DRFac As SqlDataReader = Nothing
        Dim DS As New DataSet
        Dim SQLStmt As String = ""
        Dim Conect As String = Application("Conexion")

        Str = Split(CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).SelectedItem.Value.ToString, "#")
        CodProducto = Str(0)

        Try
            DbConn = New SqlConnection(Conect)
            DbConn.Open()
            SQLComm.Connection = DbConn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try


            ' Only type 0 products are checked. For other types `Read` finds no row and reading
            ' the column throws; the empty Catch then skips the check.
            SQLStmt = "Select Disponibles From TProductos Where Tipo = 0 and Producto = " & CodProducto.ToString

            SQLComm.CommandText = SQLStmt
            DRFac = SQLComm.ExecuteReader()
            DRFac.Read()

            ' Too few units available ends on the error page, which shows the available count.
            If DRFac("Disponibles") < CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CCantidad"), TextBox).Text Then
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=913&ref=Solo hay en existencia " + DRFac("Disponibles").ToString + " piezas de este Producto", String))
            End If

        Catch
        Finally
            DRFac.Close()
        End Try


        DatosFactura.DataSource = CreateDataSource(False)

        ' The old item count is the new last index after a row is added: 3 items before (2 lines
        ' plus input) become 4 rows, so 3 is the input row. Otherwise the input row stays at Count
        ' - 1.
        If Agrego.Text = "1" Then
            DatosFactura.EditItemIndex = DatosFactura.Items.Count
        Else
            DatosFactura.EditItemIndex = DatosFactura.Items.Count - 1
        End If

        DatosFactura.DataBind()

        ' Sums amounts (Cells(7)) and IVA (Cells(10)). The blank input row fails `CDbl` and is
        ' skipped by the empty Catch. The labels are rewritten on every pass, and the subtotal is
        ' total minus IVA.
        For Cont = 0 To DatosFactura.Items.Count - 1
            Try
                Tot += CDbl(DatosFactura.Items(Cont).Cells(7).Text)

                Tot2 += CDbl(DatosFactura.Items(Cont).Cells(10).Text)

            Catch
            Finally
                LSubtotal.Text = FormatCurrency(Tot - Tot2, -1)
                LTotal.Text = FormatCurrency(Tot, -1)
                LIVA.Text = FormatCurrency(Tot2, -1)
            End Try
        Next

        Try
            Dim SQLSel As New SqlCommand("", DbConn)
            ' The name and type filters become numbered parameters on `SQLSel`. Values stay in the
            ' "code#Codigo" form expected by the split above.
            SQLStmt = "Select Producto=LTrim(RTrim(Str(Producto)))+'#'+Codigo, Descripcion From TProductos Where Producto > 0 and Descripcion not in (" & ParametrosDescripcion(SQLSel, NotIn.Text) & ") and Tipo in (" & ParametrosTipo(SQLSel, CVales.Text) & ")"
            SQLSel.CommandText = SQLStmt

            DataSQL = New SqlDataAdapter(SQLSel)
            DataSQL.Fill(DS, "TProductos")

            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataTextField = "Descripcion"
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataValueField = "Producto"
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataSource = DS.Tables("TProductos").DefaultView
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataBind()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=56&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try

        DbConn.Close()
    End Sub

    ''' <summary>
    ''' Drops every checked row, recomputes totals and refills the input row's drop-down. No new
    ''' line is added.
    ''' </summary>
    Private Sub BtnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEliminar.Click
        Dim DataSQL As SqlDataAdapter
        Dim SQLStmt As String = ""
        Dim DbConn As SqlConnection = Nothing
        Dim DS As New DataSet
        Dim cont As Integer
        Dim ContEli As Integer
        Dim Tot As Double
        Dim Tot2 As Double
        Dim Conect As String = Application("Conexion")

        Try
            DbConn = New SqlConnection(Conect)
            DbConn.Open()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        ContEli = 0

        For cont = 0 To DatosFactura.Items.Count - 2
            If CType(DatosFactura.Items(cont).FindControl("ChkEliminar"), CheckBox).Checked Then
                ContEli += 1
            End If
        Next

        DatosFactura.DataSource = CreateDataSource(True)
        ' The edit index follows the shrunken grid: 5 items (4 lines plus input) with 2 checked
        ' leave 3 rows, and index 5-1-2 = 2 is the input row.
        DatosFactura.EditItemIndex = DatosFactura.Items.Count - 1 - ContEli
        DatosFactura.DataBind()

        For cont = 0 To DatosFactura.Items.Count - 1
            Try
                Tot += CDbl(DatosFactura.Items(cont).Cells(7).Text)

                Tot2 += CDbl(DatosFactura.Items(cont).Cells(10).Text)

            Catch
            Finally
                LSubtotal.Text = FormatCurrency(Tot - Tot2, -1)
                LTotal.Text = FormatCurrency(Tot, -1)
                LIVA.Text = FormatCurrency(Tot2, -1)
            End Try
        Next

        Try
            Dim SQLSel As New SqlCommand("", DbConn)
            ' Here Producto is the bare number without "#Codigo"; splitting it on '#' still yields
            ' the code.
            SQLStmt = "Select Producto, Descripcion From TProductos Where Producto > 0 and Descripcion not in (" & ParametrosDescripcion(SQLSel, NotIn.Text) & ") and Tipo in (" & ParametrosTipo(SQLSel, CVales.Text) & ")"
            SQLSel.CommandText = SQLStmt

            DataSQL = New SqlDataAdapter(SQLSel)
            DataSQL.Fill(DS, "TProductos")

            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataTextField = "Descripcion"
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataValueField = "Producto"
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataSource = DS.Tables("TProductos").DefaultView
            CType(DatosFactura.Items(DatosFactura.Items.Count - 1).FindControl("CProducto"), DropDownList).DataBind()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=56&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLStmt), String))
        End Try

        DbConn.Close()
    End Sub
    Private Shared Function ParametrosDescripcion(ByVal cmd As SqlCommand, ByVal lista As String) As String
        Dim nombres As New System.Collections.Generic.List(Of String)
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(lista, "'([^']*)'")
            Dim nombre As String = "@Desc" & nombres.Count.ToString
            cmd.Parameters.AddWithValue(nombre, m.Groups(1).Value)
            nombres.Add(nombre)
        Next
        Return String.Join(",", nombres.ToArray())
    End Function

    Private Shared Function ParametrosTipo(ByVal cmd As SqlCommand, ByVal lista As String) As String
        Dim nombres As New System.Collections.Generic.List(Of String)
        For Each valor As String In lista.Split(","c)
            Dim tipo As Integer
            If Integer.TryParse(valor.Trim(), tipo) Then
                Dim nombre As String = "@Tipo" & nombres.Count.ToString
                cmd.Parameters.AddWithValue(nombre, tipo)
                nombres.Add(nombre)
            End If
        Next
        Return String.Join(",", nombres.ToArray())
    End Function

    Protected Sub CTipoPago_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CTipoPago.SelectedIndexChanged
        CambioTipoPago()
    End Sub
    ''' <summary>
    ''' Compares the trimmed, upper-cased text, so "Efectivo" matches "EFECTIVO". Cash hides and
    ''' clears the account number; every other payment type shows it. Saving stores the account
    ''' number only while the field is visible.
    ''' </summary>
    Protected Sub CambioTipoPago()
        Dim Caso As String = CTipoPago.SelectedItem.Text.Trim.ToUpper

        Select Case Caso
            Case Is = "EFECTIVO"
                lblNumCtaPago.Visible = False
                txtNumCtaPago.Visible = False
                txtNumCtaPago.Text = ""
            Case Else
                lblNumCtaPago.Visible = True
                txtNumCtaPago.Visible = True
        End Select

    End Sub

End Class
