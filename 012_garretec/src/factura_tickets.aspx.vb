Imports Fechas
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports MsgBox.MsgBox
Imports Facturas
Imports encripta

''' <summary>
''' Web Forms page that turns cash fuel-sale tickets into one invoice. Page_Load checks the login,
''' permissions, chosen series and workstation, then preloads the form. BuscarTickets checks and
''' totals the ticket list. BtnRealizarFactura writes everything inside one transaction and then
''' prints. State moves between postbacks in Session keys and in page text fields: CTickets holds
''' the current ticket list, TipoBusqueda records which search panel started the search, and
''' CNumFactura, CNumSerie and CNumEs hold the invoice number, series and station.
''' </summary>
Public Class factura_tickets
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, including postbacks. Its steps run in a fixed order: login,
    ''' permission, series, workstation, then first-load data. Each step either redirects away or
    ''' fills a value that the next steps and the button handlers rely on.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página

        Dim Cmd As SqlCommand
        Session("Action") = "/garretec/facturacion/factura_tickets.aspx?algo=0"
        Dim Con As SqlConnection
        Dim Dr As SqlDataReader
        Dim SqlStr As String
        Dim Conx As String
        ' Permission option checked below. It does not block the page; it only decides whether the
        ' user may edit the emission date on electronic series.
        Const OpcionFechaEmision As Integer = 123

        ' With Bandera=1 the request itself carries the nickname, password and station. The
        ' session user fields are then filled from the validation result before the numeric check
        ' below.
        If Request("Bandera") = "1" Then
            Dim Ac As New AccesoGarretec
            Ac.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Ac.NumUsuarioGARRETEC
            Session("SobreNombre") = Ac.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        ' Without a numeric user id in the session (no login, or a failed validation) the request
        ' stops here, before any database work.
        If Not (IsNumeric(Session("Usuario_GARRETEC"))) Then Response.Redirect("/garretec/garretec.aspx?session=1")

        LUsuario.Text = Session("SobreNombre")

        ' Validar que el programa (sub-aplicación) le toque a este usuario
        Dim Acceso As New AccesoGarretec
        ' Permiso gives 0 for an error, which goes to the error page with the current
        ' Err.Description. It gives -1 for no privilege, which redirects with the three session
        ' messages. Only 1 lets the page continue.
        Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 75)
            ' Facturacion consolidada
            Case 0 : Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Factura Tickets"
                Session("mensaje3") = "Opcion: Factura Tickets"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        ' Unlike the check above, a denial here only stores "0" in Session("Opcion123"). The
        ' electronic-series branch reads that flag to hide or show the emission date field.
        Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), OpcionFechaEmision)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("Opcion123") = "0" 'No tiene permiso de ejecutar la opcion 123
            Case 1
                Session("Opcion123") = "1"
        End Select

        ' Empezar a manipular la base de datos
        Con = Nothing
        Cmd = New SqlCommand
        Dr = Nothing
        SqlStr = ""
        Conx = Application("Conexion")

        ' With no series chosen, the page sends the user to series selection. Session("Regresar")
        ' keeps this page's URL with the same NumEmpresa and NumMov, so the selection page can
        ' come back with the same request.
        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/garretec/facturacion/factura_tickets.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumMov=" & Request("NumMov")
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If

        ' The change-series button appears only when Session("NumSerie2") is "1".
        ' BtnCambiarSerie_Click clears both keys.
        If Session("NumSerie2") = "1" Then
            BtnCambiarSerie.Visible = True
        Else
            BtnCambiarSerie.Visible = False
        End If

        CNumEmpresa.Text = Request("NumEmpresa")

        ' This single connection serves every reader in Page_Load. It is closed at the end of the
        ' method, or in the catch blocks just before their redirects.
        Try
            Con = New SqlConnection(Conx)
            Con.Open()
            Cmd.Connection = Con
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Reads the chosen series. LNumFactura joins the series description and the next number as
        ' text, so description "A" with number 150 shows "A150". A missing row makes the field
        ' reads throw, which the catch below treats like any other failure.
        Try
            SqlStr = "Select 	NumSerie, Descripcion, NumFacturaSerie, SerieElectronica From TSeriesFact " & _
                                "Where NumSerie = " + Session("NumSerie1")
            Cmd.CommandText = SqlStr
            Dr = Cmd.ExecuteReader
            Dr.Read()
            CNumFactura.Text = Dr("NumFacturaSerie")
            CNumSerie.Text = Dr("NumSerie")
            CDescripcionSerie.Text = Dr("Descripcion")
            LNumFactura.Text = Dr("Descripcion") + Dr("NumFacturaSerie").ToString

            ' For electronic series, Session("NumArtFact") is set to 999. BtnRealizarFactura uses
            ' that value as the cap on invoice rows. Non-electronic series leave whatever value
            ' the session already holds.
            If Dr("SerieElectronica") = 1 Then

                Session("NumArtFact") = 999
                controlFacturacionElectronica.Visible = True

                ' A user without option 123 cannot pick the date. The field is hidden and forced
                ' to today's short date, both on the page and in the session.
                If Session("Opcion123") = 1 Then
                    CFechaEmision.Visible = True
                    LFechaEmision.Visible = True
                Else
                    CFechaEmision.Visible = False
                    LFechaEmision.Visible = False

                    Session("FechaEmision") = FormatDateTime(Now, DateFormat.ShortDate)
                    CFechaEmision.Text = FormatDateTime(Now, DateFormat.ShortDate)
                End If


            Else

                controlFacturacionElectronica.Visible = False

            End If
            Dr.Close()
        Catch
            ' Any failure reading the series, including a series number with no row, sends the
            ' user back to series selection with the return URL kept.
            Con.Close()
            Session("Regresar") = "/garretec/facturacion/factura_tickets.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumMov=" & Request("NumMov")
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End Try

        Try
            ' The workstation must match both the requesting client's host name and the session
            ' station. The station's IVA rate comes from TEstaciones. These two parameters stay
            ' attached to Cmd for the later statements in this method.
            SqlStr = "Select NumEs, IVA=(Select IVA From TEstaciones Where NumEs = TEstacionesTrabajo.NumEs) " &
                     "From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"
            Cmd.CommandText = SqlStr
            Cmd.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            Cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            Dr = Cmd.ExecuteReader
            Dr.Read()
            CIVA.Text = Dr("IVA")
            CNumEs.Text = Dr("NumEs")
            Dr.Close()
        Catch
            Con.Close()
            ' If the workstation is missing for this host and station, the user goes to the
            ' workstation registration page instead of an error page.
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        If Not Page.IsPostBack Then

            controlFacturacionElectronica.Cambiar(False)

            Dim Ds As New DataSet

            Try
                ' Loads comment number 4 of the station into the additional-info box. The empty
                ' catch means a missing comment just leaves the box as it was.
                SqlStr = "Select Comentario From TComentarios Where Numes = " & CNumEs.Text & " and NumComentario = 4 and Cancelado = 0"
                Cmd.CommandText = SqlStr
                Dr = Cmd.ExecuteReader
                Dr.Read()
                CInfoAdicional.Text = Dr("Comentario")
            Catch
            Finally
                Dr.Close()
            End Try

            Try
                ' Payment types are bound from TTPago and the third entry is preselected.
                ' CambioTipoPago then sets whether the account-number field shows for that choice.
                ' If fewer than three rows come back, setting the index throws and the user lands
                ' on the error page.
                SqlStr = "Select * From TTPago "
                Cmd.CommandText = SqlStr
                Dr = Cmd.ExecuteReader
                CTipoPago.DataTextField = "Descripcion"
                CTipoPago.DataValueField = "TipoPago"
                CTipoPago.DataSource = Dr
                CTipoPago.DataBind()
                CTipoPago.SelectedIndex = 2
                CambioTipoPago()
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=68&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
            Finally
                Dr.Close()
            End Try

            Try
                ' CLng on the company number from the query string throws for non-numeric input,
                ' which leads to the error page with code 160. The address is built as street,
                ' colony, city and state description, each trimmed.
                SqlStr = "Select NumEmpresa, RazonSocial, Siglas, RFC, FechaUltFact, " & _
                    "Direccion=LTrim(RTrim(Direccion))+' '+LTrim(RTrim(Colonia))+', '+Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) " & _
                    "From TEmpresas Where NumEmpresa = " & CLng(CNumEmpresa.Text)
                Cmd.CommandText = SqlStr
                Dr = Cmd.ExecuteReader
                Dr.Read()
                CNumEmpresa.Text = Dr("NumEmpresa")
                LRazonSocial.Text = Dr("RazonSocial")
                LSiglas.Text = Dr("Siglas")
                LRFC.Text = Dr("RFC")
                LDireccion.Text = Dr("Direccion")

                ' A date already kept in the session, from a hidden-field default or an earlier
                ' request, wins over today's date.
                If Session("FechaEmision") = "" Then
                    CFechaEmision.Text = FormatDateTime(Now, DateFormat.ShortDate)
                Else
                    CFechaEmision.Text = Session("FechaEmision")
                End If

                ' The two validators bound the emission date. The lower limit comes from
                ' FechaFacturacionInicial and the upper limit is today.
                REFechaEmision.ValueToCompare = FechaFacturacionInicial()
                REFechaEmision2.ValueToCompare = FormatDateTime(Now, DateFormat.ShortDate)
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=160&ref=" + CNumEmpresa.Text + "&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
            Finally
                Dr.Close()
            End Try

            If Not Page.IsPostBack Then
                ' Introducir las fechas
                CFechaInicial.Text = FormatDateTime(Now, DateFormat.ShortDate)
                CFechaFinal.Text = CFechaInicial.Text
                ' Default quick-search window covers the whole day. Hours are kept as four digits
                ' HHmm, which BuscarTicketsRapido turns back into HH:mm.
                CHoraInicial.Text = "0000"
                CHoraFinal.Text = "2359"
            End If


            CNumMov.Text = Request("NumMov")
            ' A NumMov in the query string means direct billing of one ticket from an operations
            ' screen. On success the invoice panel shows and TipoBusqueda becomes "1". On failure
            ' the user returns to the calling screen, chosen by operacion, with the messages set
            ' in the session.
            If Request("NumMov") <> "" Then
                If BuscarTickets(CNumMov.Text) Then
                    DoDataBindTicketsFactura(CNumMov.Text)
                    PanelBusquedaRapida.Visible = False
                    PanelFactura.Visible = True
                    TipoBusqueda.Text = "1"
                Else
                    Session("NoPuedeFacturar") = "1"
                    Session("mensaje1") = "No se Puede Facturar"
                    Session("mensaje2") = "No se Encontro el Movimiento"
                    Session("mensaje3") = "Libre de Facturarse"
                    Con.Close()
                    If Request("operacion") = "1" Then
                        Response.Redirect("/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx?Bandera=152")
                    Else
                        Response.Redirect("/garretec/gasolinera/autoservicio/autoservicio_visual.aspx?Bandera=152")
                    End If
                End If
            End If
        End If

        ' Stored on every request so the chosen date survives postbacks and the round trip through
        ' series selection.
        If CFechaEmision.Text <> "" Then
            Session("FechaEmision") = CFechaEmision.Text
        End If
        Con.Close()

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?opcion=2")
    End Sub

    ''' <summary>
    ''' "2" records that the search came from the ticket list panel, so BtnAgregarQuitarTickets
    ''' returns there. The 0 becomes the string "0", which makes BuscarTickets read the list from
    ''' Request("Tickets").
    ''' </summary>
    Private Sub BtnBuscarTickets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarTickets.Click
        TipoBusqueda.Text = "2"
        If BuscarTickets(0) Then
            PanelFactura.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every requested ticket is billable and the grouped sale query finds
    ''' rows. Along the way it binds DatosTicketsFacturar, DatosFacturaAux, DatosFactura and
    ''' Tickets, sets CTickets and fills the totals labels. On any False return, the panel
    ''' visibility has already been switched to the screen the user should see next.
    ''' </summary>
    Protected Function BuscarTickets(ByVal UnTicket As String) As Boolean

        Dim Con As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim I As Integer
        Dim Cmd As New SqlCommand
        Dim SqlStr As String = ""
        Dim CadenaAux As String
        Dim Conx As String = Application("Conexion")
        Dim Arr As Array
        Dim UnaCadena As String
        Dim NumMovSiFactura As String
        Dim total As Double
        Dim totalIva As Double


        If UnTicket = "0" Then
            UnaCadena = Request("Tickets")
        Else
            UnaCadena = UnTicket
        End If

        ' Commas become spaces, so any mix of separators splits the same way. Tokens that CInt
        ' cannot read, or that are zero or negative, are dropped without notice. For example,
        ' "12,,15 x 0" becomes "12,15".
        UnaCadena = Replace(UnaCadena, ",", " ")
        ' Quitar todas las comas repetidas y errores similares
        Arr = Split(UnaCadena, " ")
        UnaCadena = "" ' Limpia la Cadena
        For I = 0 To UBound(Arr)
            Try
                If CInt(Arr(I)) > 0 Then
                    If UnaCadena <> "" Then
                        UnaCadena = UnaCadena & ","
                    End If
                    UnaCadena = UnaCadena & Arr(I).ToString
                End If
            Catch
            End Try
        Next
        ' Ver si hay tickets malos
        Arr = Split(UnaCadena, ",") ' Array provisional para contar
        ' Binds only the requested tickets that are still billable. NumMovSiFactura then collects
        ' their numbers from cell 1 of that grid.
        DoDataBindTicketsFactura(UnaCadena)
        For I = 0 To DatosTicketsFacturar.Items.Count - 1
            If NumMovSiFactura <> "" Then
                NumMovSiFactura = NumMovSiFactura & ","
            End If
            NumMovSiFactura = NumMovSiFactura & DatosTicketsFacturar.Items(I).Cells(1).Text
        Next
        ' Any shortfall stops the search. With "12,15,18" requested and two billable, the
        ' unbillable ones are shown in PanelMedio. A repeated number such as "12,12" also fails
        ' here, because the query returns one row for it while the list counts two.
        If DatosTicketsFacturar.Items.Count < ((UBound(Arr) + 1)) Then
            ' Mostrar los tickets malos
            Mensaje.ShowMessage("AL MENOS UNO NO SE PUEDE FACTURAR")
            PanelMedio.Visible = True
            DoDataBindMalos(UnaCadena, NumMovSiFactura)
            PanelFactura.Visible = False
            PanelBusquedaRapida.Visible = False
            PanelTickets.Visible = False
            Return False
        End If

        Try
            Con = New SqlConnection(Conx)
            Con.Open()
            Cmd.Connection = Con
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' With rounding, each movement is rounded to a whole amount before summing. Amounts 100.4
        ' and 200.4 then total 300 instead of 300.8.
        If ChkRedondeo.Checked Then
            CadenaAux = "Sum(Round(Monto, 0))"
        Else
            CadenaAux = "Sum(Monto)"
        End If


        Try

            ' Returns one row per product description, price and IEPS combination. The subtotal
            ' loop and BtnRealizarFactura read DatosFacturaAux cells by position (0 volume, 1
            ' description, 2 price, 3 amount, 6 IEPS, 7 total IEPS, 8 IVA), so this column order
            ' and the grid must stay in step. "Set Dateformat dmy" makes SQL Server read
            ' @FechaEmision as day-month-year.
            SqlStr = "Set Dateformat dmy " & _
          "Select 	Volumen = Sum(Volumen), Descripcion = TProductos.Descripcion, " & _
                   "Precio = TMovs.Precio, " & _
                   "Monto = " & CadenaAux & ", " & _
                   "PrecioDesglosado = Round(dbo.MontoSinIVAConIEPS(TMovs.Precio, 1, TMovs.IEPS, @FechaEmision), 2), " & _
                   "MontoDesglosado = Round(dbo.MontoSinIVAConIEPS(Sum(TMovs.Monto), Sum(TMovs.Volumen), TMovs.IEPS, @FechaEmision), 2), " & _
                   "IEPS = TMovs.IEPS, " & _
                   "TotalIEPS = SUM(TMovs.Volumen) * TMovs.IEPS, " & _
                   "TotalIVA  = dbo.MontoIVA(Sum(TMovs.Monto), SUM(TMovs.Volumen), TMovs.IEPS, @FechaEmision)  " & _
              "From TMovs, TProductos " & _
              "Where 	TMovs.Producto = TProductos.Producto and " & _
                     "NumMov in (" & UnaCadena & ") and NumFactura = 0 and " & _
                     "TipoMov = 2 and NumPosCarga > 0 and NumEmpresa = 0 and NumEs = @NumEs  " & _
              "Group By TProductos.Descripcion, TMovs.Precio, TMovs.IEPS"

            Cmd.CommandText = SqlStr
            Cmd.Parameters.AddWithValue("@FechaEmision", CFechaEmision.Text)
            Cmd.Parameters.AddWithValue("@NumEs", CLng(CNumEs.Text))
            Dr = Cmd.ExecuteReader
            DatosFacturaAux.DataSource = Dr
            DatosFacturaAux.DataBind()
            Dr.Close()

            ' The earlier check does not filter by station, so tickets from another station pass
            ' it but yield no rows here. TipoBusqueda decides which search panel to reopen.
            If DatosFacturaAux.Items.Count = 0 Then
                PanelFactura.Visible = False
                If TipoBusqueda.Text = "1" Then
                    PanelBusquedaRapida.Visible = True
                Else
                    PanelTickets.Visible = True
                End If
                Mensaje.ShowMessage("Estos Movimientos Ya estan Facturados o No son Ventas de Contado")
                Con.Close()
                Return False
            End If

            ' The same command runs a second time because a data reader can feed only one grid.
            ' This run fills the visible DatosFactura.
            Dr = Cmd.ExecuteReader
            DatosFactura.DataSource = Dr
            DatosFactura.DataBind()
            Dr.Close()

            ' Lists the movement numbers that will be stamped. CTickets keeps the cleaned list
            ' that BtnRealizarFactura later updates.
            SqlStr = "Select NumMov From TMovs Where NumMov in (" & UnaCadena & ") and NumFactura = 0 and TipoMov = 2 and NumPosCarga > 0 and NumEmpresa = 0 and NumEs = @NumEs Order By NumMov"
            Cmd.CommandText = SqlStr
            Dr = Cmd.ExecuteReader
            Tickets.DataSource = Dr
            Tickets.DataBind()
            CTickets.Text = UnaCadena

            ' Hacer el Subtotal
            For I = 0 To DatosFacturaAux.Items.Count - 1
                Try
                    total = total + DatosFacturaAux.Items(I).Cells(3).Text
                    totalIva = totalIva + DatosFacturaAux.Items(I).Cells(8).Text
                Finally
                    LSubtotal.Text = FormatCurrency(total - totalIva)
                    LTotal.Text = FormatCurrency(total)
                    LIVA.Text = FormatCurrency(totalIva)
                End Try
            Next

            PanelFactura.Visible = True
            PanelTickets.Visible = False
            PanelBusquedaRapida.Visible = False
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
        End Try

        Con.Close()
        Return True
    End Function

    ''' <summary>
    ''' Writes the invoice in one transaction: the item rows, the stamping of the movements, the
    ''' FacturaRapida call and an optional account number. After the commit it prints or sends the
    ''' electronic invoice, then redirects to the screen the user came from.
    ''' </summary>
    Private Sub BtnRealizarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRealizarFactura.Click

        Dim Con As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim I As Integer
        Dim Cmd As New SqlCommand
        Dim SqlStr As String = ""
        Dim Conx As String = Application("Conexion")
        Dim RetVal As String
        Dim Volumen As String
        Dim Precio As String
        Dim Monto As String
        Dim IEPS As Double
        Dim TotalIEPS As Double
        Dim SumTotalMonto As Double
        Dim Descripcion As String
        Dim TipoFactura As String
        Dim TotalIVA As Double
        Dim FolderPath As String

        ' Every write below uses this transaction. Each failure rolls it back and redirects, so a
        ' half-written invoice is not committed.
        Dim tran As SqlTransaction

        Try
            Con = New SqlConnection(Conx)
            Con.Open()
            tran = Con.BeginTransaction()
            Cmd.Connection = Con
            Cmd.Transaction = tran
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Caps the row count. With Session("NumArtFact") at 999, up to 1000 grid rows pass, since
        ' Count-1 is compared. The cap does not apply when the comment text is the invoice
        ' concept, because that path writes a single row.
        If DatosFacturaAux.Items.Count - 1 > Session("NumArtFact") And Not ChkComentarios.Checked Then
            tran.Rollback()
            Con.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=Grid " + DatosFacturaAux.Items.Count.ToString + "&sql=Session " + Session("NumArtFact").ToString)
        End If

        ' Values come from the grid's display text, read from the rows BuscarTickets bound.
        ' SumTotalMonto accumulates the amount column whichever path is taken below.
        For I = 0 To DatosFacturaAux.Items.Count - 1
            Volumen = DatosFacturaAux.Items(I).Cells(0).Text
            Descripcion = DatosFacturaAux.Items(I).Cells(1).Text
            Precio = DatosFacturaAux.Items(I).Cells(2).Text
            Monto = DatosFacturaAux.Items(I).Cells(3).Text
            IEPS = DatosFacturaAux.Items(I).Cells(6).Text
            TotalIEPS = DatosFacturaAux.Items(I).Cells(7).Text
            TotalIVA = DatosFacturaAux.Items(I).Cells(8).Text
            SumTotalMonto = SumTotalMonto + DatosFacturaAux.Items(I).Cells(3).Text


            If Not ChkComentarios.Checked Then 'Si no hay comentarios entonces toca segun el articulo

                ' Volume, price and amount go into the statement as their cell text. Those cells
                ' must therefore hold plain numbers such as 40.5, without currency symbols or
                ' thousands separators.
                SqlStr = "Insert Into TArticulosFactura (NumFactura, NumSerie, Volumen, Descripcion, Precio, Monto, IEPS, TotalIEPS, TotalIVA) " & _
                    "Values (@NumFactura, @NumSerie," & Volumen & ",@Descripcion," & Precio & "," & Monto & ", " & IEPS.ToString & ", " & TotalIEPS.ToString & ", " & TotalIVA.ToString & ")"

                ' Builds the invoice concept, one phrase per product row, in the server's culture
                ' formats. Volume 40 at price 21.5 adds "40.00 Litros de <description> ($21.50) ".
                ' The concept is cut to 255 characters when passed to FacturaRapida.
                TipoFactura = TipoFactura & FormatNumber(Volumen) & " Litros de " & Trim(Descripcion) & " (" & FormatCurrency(Precio) & ") "


                Try
                    Cmd.CommandText = SqlStr
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@NumFactura", CLng(CNumFactura.Text))
                    Cmd.Parameters.AddWithValue("@NumSerie", CLng(CNumSerie.Text))
                    Cmd.Parameters.AddWithValue("@Descripcion", Descripcion)
                    Cmd.ExecuteNonQuery()
                Catch
                    tran.Rollback()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=131&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
                End Try

            End If

        Next


        ' With comments checked, the comment box text becomes the concept and the box is cleared.
        ' FacturaRapida then receives an empty @InfoAdicional.
        If ChkComentarios.Checked Then
            ' Guardar solo un articulo
            ' Que la descripcion sea el total
            TipoFactura = CInfoAdicional.Text
            CInfoAdicional.Text = ""


            ' Backs the IVA out of a tax-inclusive total. A total of 1160 at a rate of 16 gives
            ' 1160 / 1.16 × 0.16 = 160.
            TotalIVA = SumTotalMonto / (1 + (CIVA.Text / 100)) * (CIVA.Text / 100)

            Try
                SqlStr = "Insert Into TArticulosFactura (NumFactura, NumSerie, Descripcion, Monto, TotalIVA) " & _
                    "Values (@NumFactura, @NumSerie,@TipoFactura," & SumTotalMonto.ToString & ", " & TotalIVA.ToString & ")"
                Cmd.CommandText = SqlStr
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@NumFactura", CLng(CNumFactura.Text))
                Cmd.Parameters.AddWithValue("@NumSerie", CLng(CNumSerie.Text))
                Cmd.Parameters.AddWithValue("@TipoFactura", TipoFactura)
                Cmd.ExecuteNonQuery()
            Catch
                tran.Rollback()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=131&ref=Comentarios es el Concepto de la Factura&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
            End Try
        End If


        ' Stamps only movements still unbilled. If another invoice took one since the search,
        ' fewer rows change than the list holds; for example, "12,15,18" with 2 rows changed
        ' throws. The throw rolls back everything written so far.
        Try
            SqlStr = "Update TMovs Set   NumFactura = @NumFactura, NumSerie = " & _
                    "@NumSerie Where NumMov in (" & ListaNumerica(CTickets.Text) & ") and NumFactura = 0"
            Cmd.CommandText = SqlStr
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("@NumFactura", CLng(CNumFactura.Text))
            Cmd.Parameters.AddWithValue("@NumSerie", CLng(CNumSerie.Text))
            If Cmd.ExecuteNonQuery() <> Split(ListaNumerica(CTickets.Text), ",").Length Then
                Throw New Exception("Estos Movimientos Ya estan Facturados")
            End If
        Catch
            tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
        End Try
        '
        '' Insertar Factura
        Try
            ' Runs the invoice header procedure with station, company, user, date, series, number,
            ' the total twice, the concept, the selected payment-type value, the info text and 3.
            ' The date is read as day-month-year.
            SqlStr = "Set DateFormat dmy " & _
                     "Exec FacturaRapida @NumEs," & CLng(CNumEmpresa.Text) & "," & Session("Usuario_Garretec").ToString & ",@FechaEmision,@NumSerie,@NumFactura," & SumTotalMonto.ToString & ","
            SqlStr = SqlStr & SumTotalMonto.ToString & ",@TipoFactura, " & CTipoPago.SelectedItem.Value.ToString & ", @InfoAdicional, 3"
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("@NumEs", CLng(CNumEs.Text))
            Cmd.Parameters.AddWithValue("@NumSerie", CLng(CNumSerie.Text))
            Cmd.Parameters.AddWithValue("@NumFactura", CLng(CNumFactura.Text))
            Cmd.Parameters.AddWithValue("@FechaEmision", CFechaEmision.Text)
            Cmd.Parameters.AddWithValue("@TipoFactura", Left(TipoFactura, 255))
            Cmd.Parameters.AddWithValue("@InfoAdicional", Left(CInfoAdicional.Text, 255))

            ' The account number is saved in the same batch only when the field is showing and
            ' holds at least four characters after trimming.
            If txtNumCtaPago.Visible And txtNumCtaPago.Text.Trim.Length >= 4 Then
                SqlStr += " Update TFacturas Set NumCtaPago = @NumCtaPago Where NumFactura = @NumFactura and NumSerie = @NumSerie"
                Cmd.Parameters.AddWithValue("@NumCtaPago", txtNumCtaPago.Text.Trim)
            End If

            Cmd.CommandText = SqlStr
            Cmd.ExecuteNonQuery()
        Catch
            tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=122&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
        End Try

        Try
            ' Nothing is committed before this point. Printing and file generation run only after
            ' it, so their failures below leave the invoice saved.
            tran.Commit()
        Catch
            tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=502&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
        End Try

        Dim CarpetaEnFE_PDF As String
        Dim NombreArchivoFacturaElectronica As String = ""

        'Facturacion Electronica
        CarpetaEnFE_PDF = String.Format("{0}{1}", CDate(CFechaEmision.Text).Year.ToString, CDate(CFechaEmision.Text).Month.ToString.PadLeft(2, "0"c))

        ' Values 2 and 3 of the electronic control matter below: 2 turns on the online send for
        ' ImprimirFactura, and 3 clears the file name passed on.
        Dim resultadoElectronicoNumerico As Integer = controlFacturacionElectronica.DameValor()
        Dim resultadoElectronicoBooleano As Boolean

        If resultadoElectronicoNumerico = 2 Then
            resultadoElectronicoBooleano = True 'envio online a sat
        Else
            resultadoElectronicoBooleano = False
        End If

        ' ImprimirFactura returns "0" or "1" on failure. Any other text is a result whose prefix
        ' decides the file name sent to the next page: "00" plus a name gives that name, while
        ' "01" or "MENSAJE" plus text gives "MENSAJE " plus that text.
        RetVal = ImprimirFactura(Conx, CNumFactura.Text, CNumSerie.Text, CIVA.Text, CFechaEmision.Text, True, Application("BD_FEC"), resultadoElectronicoBooleano, False)

        Try
            ' Generar Archivo en disco
            Select Case RetVal
                Case "0"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
                Case "1"
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
                Case Else
                    ' The text file for the series goes in the FolderFacturas folder as "F" plus
                    ' the trimmed series description, for example "FA.txt".
                    FolderPath = Server.MapPath(Application("FolderFacturas") + "F" + Trim(CDescripcionSerie.Text) & ".txt")

                    'Si la longitud de retVal es dos y la subcadena de los primeros dos caracteres son 00
                    'no va a mostrar el archivo PDF de salida dando un mensaje en pantalla.
                    If Left(RetVal, 2) = "00" Then NombreArchivoFacturaElectronica = Right(RetVal, RetVal.Length - 2)

                    If Left(RetVal, 2) = "01" Then NombreArchivoFacturaElectronica = "MENSAJE " & Right(RetVal, RetVal.Length - 2)
                    If Left(RetVal, 7) = "MENSAJE" Then NombreArchivoFacturaElectronica = "MENSAJE " & Right(RetVal, RetVal.Length - 7)


                    GenerarArchivoFactura(FolderPath, Trim(CDescripcionSerie.Text), RetVal, Request.ServerVariables("REMOTE_ADDR"))
            End Select

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=911&error=" + QuitarCambioDeLinea(Err.Description, SqlStr))
        End Try
        Con.Close()

        ' With value 3 the destination page gets an empty file name, whatever ImprimirFactura
        ' returned.
        If resultadoElectronicoNumerico = 3 Then NombreArchivoFacturaElectronica = ""

        ' A NumMov on the request means this page was opened for one ticket from an operations
        ' screen. The user returns there, chosen by operacion, with the folder and file name.
        ' Otherwise the user goes to the company invoice listing.
        If CNumMov.Text <> "" Then
            If Request("operacion") = "1" Then
                Response.Redirect("/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx?CarpetaEnFE_PDF=" & CarpetaEnFE_PDF & "&NombreArchivoFacturaElectronica=" & QuitarCambioDeLinea(NombreArchivoFacturaElectronica, "") & "&Bandera=152")
            Else
                Response.Redirect("/garretec/gasolinera/autoservicio/autoservicio_visual.aspx?CarpetaEnFE_PDF=" & CarpetaEnFE_PDF & "&NombreArchivoFacturaElectronica=" & QuitarCambioDeLinea(NombreArchivoFacturaElectronica, "") & "&VerificaDespachador=0&Bandera=152")
            End If
        Else
            ' Mostrar la factura generada por el sistema
            Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?CarpetaEnFE_PDF=" & CarpetaEnFE_PDF & "&NombreArchivoFacturaElectronica=" & QuitarCambioDeLinea(NombreArchivoFacturaElectronica, "") & "&opcion=2")
        End If

    End Sub
    ''' <summary>
    ''' Clearing both series keys makes Page_Load send the user to series selection on the way back,
    ''' and also hides this button. Regresar keeps the company and movement for the return.
    ''' </summary>
    Private Sub BtnCambiarSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCambiarSerie.Click
        Session("NumSerie1") = ""
        Session("NumSerie2") = ""
        Session("Regresar") = "/garretec/facturacion/factura_tickets.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumMov=" & Request("NumMov")
        Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
    End Sub

    ''' <summary>
    ''' Reopens whichever search panel produced the current list: "1" means quick search or folios,
    ''' anything else means the ticket list.
    ''' </summary>
    Private Sub BtnAgregarQuitarTickets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAgregarQuitarTickets.Click
        PanelFactura.Visible = False
        If TipoBusqueda.Text = "1" Then
            PanelBusquedaRapida.Visible = True
        Else
            PanelTickets.Visible = True
        End If
    End Sub

    Private Sub LnkBusquedaTickets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBusquedaTickets.Click
        PanelTickets.Visible = True
        PanelBusquedaRapida.Visible = False
    End Sub

    Private Sub LnkCambiarRapida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkCambiarRapida.Click
        PanelTickets.Visible = False
        PanelBusquedaRapida.Visible = True
    End Sub

    ''' <summary>
    ''' Quick search over the last 30 minutes up to one minute from now.
    ''' </summary>
    Private Sub BtnMediaHora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMediaHora.Click
        Minutos(-30)
    End Sub

    ''' <summary>
    ''' Quick search over the last 5 minutes up to one minute from now.
    ''' </summary>
    Private Sub Btn5Minutos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn5Minutos.Click
        Minutos(-5)
    End Sub

    Private Sub BtnTodas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTodas.Click
        BuscarTicketsRapido()
    End Sub

    ''' <summary>
    ''' Sets the search window from now plus Min to now plus one minute, then searches. Dates and
    ''' times are taken separately, so a window crossing midnight gets a start date one day before
    ''' the end date. Colons are removed from the short time, so "14:05" becomes "1405".
    ''' </summary>
    Protected Sub Minutos(ByVal Min As Integer)

        Dim HoraInicial As String
        Dim HoraFinal As String

        HoraInicial = FormatDateTime(DateAdd(DateInterval.Minute, Min, Now), DateFormat.ShortTime)
        HoraFinal = FormatDateTime(DateAdd(DateInterval.Minute, 1, Now), DateFormat.ShortTime)

        CFechaInicial.Text = FormatDateTime(DateAdd(DateInterval.Minute, Min, Now), DateFormat.ShortDate)
        CHoraInicial.Text = Replace(HoraInicial, ":", "")

        CFechaFinal.Text = FormatDateTime(DateAdd(DateInterval.Minute, 1, Now), DateFormat.ShortDate)
        CHoraFinal.Text = Replace(HoraFinal, ":", "")

        BuscarTicketsRapido()
    End Sub

    ''' <summary>
    ''' Rebuilds HH:mm from the four-digit boxes: "0000" becomes "00:00" and "2359" becomes "23:59".
    ''' Lists unbilled cash sales of this station in the window, newest first. The SQL is kept in
    ''' the session so paging can rerun it.
    ''' </summary>
    Protected Sub BuscarTicketsRapido()
        Dim Cadena As String = ""
        Dim TiempoInicial As String
        Dim TiempoFinal As String

        TiempoInicial = Left(CHoraInicial.Text, 2) & ":" & Right(CHoraInicial.Text, 2)
        TiempoFinal = Left(CHoraFinal.Text, 2) & ":" & Right(CHoraFinal.Text, 2)

        Cadena = "Set DateFormat dmy " & _
                 "Select NumEs, NumMov, NumPosCarga, Volumen, Monto, Fecha=convert(char(16),Fecha,20) " & _
                 "From TMovs " & _
                 "Where Fecha Between '" & Replace(CFechaInicial.Text, "'", "''") & " " & Replace(TiempoInicial, "'", "''") & "' and '" & Replace(CFechaFinal.Text, "'", "''") & " " & Replace(TiempoFinal, "'", "''") & "' and " & _
                       "TipoMov = 2 and NumEmpresa = 0 and NumPosCarga > 0 and NumFactura = 0 and NumEs = " & ListaNumerica(CNumEs.Text) & " " & _
                 "Order By Fecha Desc"

        Session("Sql") = Cadena
        ' A new result set can have fewer pages than the old one, so paging restarts at the first
        ' page.
        DatosTickets.CurrentPageIndex = 0
        DoDataBind(Cadena)

    End Sub

    ''' <summary>
    ''' Fills DatosTickets from whatever SQL it is given, on its own connection. The Finally block
    ''' closes that connection on success and on failure.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)

        Dim Da As SqlDataAdapter
        Dim Ds As DataSet
        Dim Con As SqlConnection = Nothing
        Dim Conx As String = Application("Conexion")

        Try
            'Establecer la cadena de conexión.
            Con = New SqlConnection(Conx)
            Con.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Da = New SqlDataAdapter(Sql, Con)
            Ds = New DataSet()
            Da.Fill(Ds, "TMovs")

            DatosTickets.DataSource = Ds.Tables("TMovs").DefaultView
            DatosTickets.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Picking a row from the quick-search grid bills that single ticket. The cell is compared to
    ''' "0" as text, so an empty cell does not trigger a search.
    ''' </summary>
    Private Sub DatosTickets_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosTickets.DeleteCommand
        TipoBusqueda.Text = "1"
        If e.Item.Cells(2).Text > "0" Then
            If BuscarTickets(e.Item.Cells(2).Text) Then
                DoDataBindTicketsFactura(e.Item.Cells(2).Text)
                PanelBusquedaRapida.Visible = False
                PanelFactura.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds only the given tickets that are still unbilled cash sales with a pump and no company.
    ''' It has no station filter. CTickets is rewritten with the numbers found, in date order,
    ''' replacing the requested list.
    ''' </summary>
    Protected Sub DoDataBindTicketsFactura(ByVal Tickets As String)

        Dim Da As SqlDataAdapter
        Dim Ds As DataSet
        Dim I As Integer
        Dim Con As SqlConnection = Nothing
        Dim Conx As String = Application("Conexion")
        Dim Sql As String

        Sql = ""

        Try
            'Establecer la cadena de conexión.
            Con = New SqlConnection(Conx)
            Con.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Sql = "Select NumEs, NumMov, NumPosCarga, Volumen, Monto, Fecha=convert(char(16),Fecha,20) From TMovs Where NumMov in (" & ListaNumerica(Tickets) & ") and TipoMov = 2 and NumFactura = 0 and NumPosCarga > 0 and NumEmpresa = 0 Order By Fecha"
            Da = New SqlDataAdapter(Sql, Con)
            Ds = New DataSet()
            Da.Fill(Ds, "TMovs")

            DatosTicketsFacturar.DataSource = Ds.Tables("TMovs").DefaultView
            DatosTicketsFacturar.DataBind()

            CTickets.Text = ""
            For I = 0 To DatosTicketsFacturar.Items.Count - 1
                If CTickets.Text <> "" Then
                    CTickets.Text = CTickets.Text & ","
                End If
                CTickets.Text = CTickets.Text & DatosTicketsFacturar.Items(I).Cells(1).Text
            Next

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the requested tickets that were not billable, with the series description plus invoice
    ''' number and the company name cut to 30 characters. When none were billable it lists all
    ''' requested numbers. CFoliosEncontrados keeps the billable subset for BtnFolios2.
    ''' </summary>
    Protected Sub DoDataBindMalos(ByVal TicketsIn As String, ByVal TicketsEncontrados As String)

        Dim Da As SqlDataAdapter
        Dim Ds As DataSet
        Dim I As Integer
        Dim Con As SqlConnection = Nothing
        Dim Conx As String = Application("Conexion")
        Dim Sql As String
        Dim NumMovs As String

        Sql = ""

        Try
            'Establecer la cadena de conexión.
            Con = New SqlConnection(Conx)
            Con.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        If TicketsEncontrados = "" Then
            ' Todos los tickets dieron problemas
            Sql = "Select NumEs, NumMov, Volumen, Monto, Fecha=convert(char(16),Fecha,20), " & _
                         "Factura=(Select Descripcion From TSeriesFact Where NumSerie = TMovs.NumSerie)+LTrim(RTrim(str(NumFactura))), " & _
                         "RazonSocial=(Select Left(RazonSocial, 30) From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                         "From TMovs Where NumMov in (" & ListaNumerica(TicketsIn) & ") Order By Fecha"
        Else
            Sql = "Select NumEs, NumMov, Volumen, Monto, Fecha=convert(char(16),Fecha,20), " & _
                         "Factura=(Select Descripcion From TSeriesFact Where NumSerie = TMovs.NumSerie)+LTrim(RTrim(str(NumFactura))), " & _
                         "RazonSocial=(Select Left(RazonSocial, 30) From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                         "From TMovs Where NumMov in (" & ListaNumerica(TicketsIn) & ") and NumMov Not in (" & ListaNumerica(TicketsEncontrados) & ") Order By Fecha"
        End If

        Try
            Da = New SqlDataAdapter(Sql, Con)
            Ds = New DataSet()
            Da.Fill(Ds, "TMovs")

            DatosTicketsMalos.DataSource = Ds.Tables("TMovs").DefaultView
            DatosTicketsMalos.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try

        For I = 0 To DatosTicketsMalos.Items.Count - 1
            If NumMovs <> "" Then
                NumMovs = NumMovs & ","
            End If
            NumMovs = NumMovs & DatosTicketsMalos.Items(I).Cells(1).Text
        Next

        ' Numbers in neither the billable list nor the shown list do not exist in TMovs.
        ' NoEncontrados reports those.
        NoEncontrados(TicketsIn, TicketsEncontrados, NumMovs)
        CFoliosEncontrados.Text = TicketsEncontrados
    End Sub

    ''' <summary>
    ''' For each requested number it searches the billable list and the problem list together. Total
    ''' is the larger upper bound, and the Try blocks absorb indexes past the shorter array. Setting
    ''' J to Total ends the inner loop on a match. With 12,15,99 requested, 12 billable and 15 shown
    ''' as a problem, the label shows "99".
    ''' </summary>
    Protected Sub NoEncontrados(ByVal TicketsIn As String, ByVal TicketsEncontrados As String, ByVal TicketsMalos As String)

        Dim Arr As Array
        Dim ArrError As Array
        Dim Arr2 As Array
        Dim UnaOk As Boolean
        Dim I As Integer
        Dim J As Integer
        Dim Total As Integer

        LTicketsNoEncontrados.Text = ""
        Arr = Split(TicketsIn, ",") 'Tickets que se pidieron
        ArrError = Split(TicketsEncontrados, ",") 'Voy a intentar facturar todos los tickets en la lista
        Arr2 = Split(TicketsMalos, ",") 'Tickets repetidos

        Total = UBound(ArrError)

        If Total < UBound(Arr2) Then
            Total = UBound(Arr2)
        End If

        For I = 0 To UBound(Arr)
            For J = 0 To Total
                UnaOk = False
                Try
                    If Arr(I) = ArrError(J) Then
                        UnaOk = True
                        J = Total
                    End If
                Catch
                End Try
                Try
                    If Arr(I) = Arr2(J) Then
                        UnaOk = True
                        J = Total
                    End If
                Catch
                End Try
            Next
            If UnaOk = False Then
                If LTicketsNoEncontrados.Text <> "" Then
                    LTicketsNoEncontrados.Text = LTicketsNoEncontrados.Text & ", "
                End If
                LTicketsNoEncontrados.Text = LTicketsNoEncontrados.Text & Arr(I).ToString
            End If
        Next
    End Sub

    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?opcion=2")

    End Sub

    ''' <summary>
    ''' Rebinds with the SQL saved by BuscarTicketsRapido, so the page shows the same search window.
    ''' </summary>
    Private Sub DatosTickets_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosTickets.PageIndexChanged
        DatosTickets.CurrentPageIndex = e.NewPageIndex
        DoDataBind(Session("Sql"))
    End Sub

    ''' <summary>
    ''' Bills the folios typed into the box. TipoBusqueda "1" sends "add/remove" back to the
    ''' quick-search panel.
    ''' </summary>
    Private Sub BtnFolios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFolios.Click
        If CFolios.Text <> "" Then
            If BuscarTickets(CFolios.Text) Then
                PanelBusquedaRapida.Visible = False
                PanelFactura.Visible = True
                TipoBusqueda.Text = "1"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the totals for the current ticket list so the amounts reflect the rounding
    ''' choice.
    ''' </summary>
    Private Sub ChkRedondeo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRedondeo.CheckedChanged
        BuscarTickets(CTickets.Text)
    End Sub

    ''' <summary>
    ''' After a mixed result, bills only the tickets that were billable and copies them into the
    ''' folio box.
    ''' </summary>
    Private Sub BtnFolios2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFolios2.Click
        If CFoliosEncontrados.Text <> "" Then
            If BuscarTickets(CFoliosEncontrados.Text) Then
                CFolios.Text = CFoliosEncontrados.Text
                PanelBusquedaRapida.Visible = False
                PanelMedio.Visible = False
                PanelFactura.Visible = True
                TipoBusqueda.Text = "1"
            End If
        End If
    End Sub

    Protected Sub CTipoPago_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTipoPago.SelectedIndexChanged
        CambioTipoPago()
    End Sub

    ''' <summary>
    ''' Keeps the parts that parse as Long and writes them back in normal form. " 12, x,0015"
    ''' becomes "12,15", and an input with no numbers gives an empty string. Unlike the cleaning in
    ''' BuscarTickets, zero and negative numbers are kept.
    ''' </summary>
    Private Function ListaNumerica(ByVal Lista As String) As String
        Dim Numeros As New List(Of String)
        Dim Valor As Long
        For Each Parte As String In Split(Lista, ",")
            If Long.TryParse(Trim(Parte), Valor) Then Numeros.Add(Valor.ToString)
        Next
        Return String.Join(",", Numeros.ToArray())
    End Function

    ''' <summary>
    ''' Cash payments (the text "EFECTIVO", trimmed and in any case) hide and clear the account
    ''' field. Every other type shows it, and BtnRealizarFactura saves it only when it is visible
    ''' with four or more characters.
    ''' </summary>
    Protected Sub CambioTipoPago()
        Dim TipoPago As String

        TipoPago = CTipoPago.SelectedItem.Text.Trim.ToUpper

        If TipoPago = "EFECTIVO" Then
            lblNumCtaPago.Visible = False
            txtNumCtaPago.Visible = False
            txtNumCtaPago.Text = ""
        Else
            lblNumCtaPago.Visible = True
            txtNumCtaPago.Visible = True
        End If

    End Sub

End Class
