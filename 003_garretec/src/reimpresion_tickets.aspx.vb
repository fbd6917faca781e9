Imports System.Data.SqlClient

''' <summary>
''' Code-behind for a page where an authorised user lists the fuel sale movements (TMovs) of the
''' current station within a date and time window. Picking a row adds that sale to the
''' TImpresionesPend print queue, and the page shows that queue below the results.
''' </summary>
Public Class reimpresion_tickets
    Inherits System.Web.UI.Page

    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the station number read from TEstaciones on every load. The printer, position and
    ''' movement queries all read their station filter from this field.
    ''' </summary>
    Protected WithEvents CNumEs As System.Web.UI.WebControls.TextBox
    Protected WithEvents CNumMov As System.Web.UI.WebControls.TextBox
    Protected WithEvents CNumDespachador As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Filled only when a row is picked in DatosPosCarga. Search type 3 reads it to filter
    ''' movements by that position.
    ''' </summary>
    Protected WithEvents CNumPosCarga As System.Web.UI.WebControls.TextBox
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Dates are free text that SQL Server parses under "Set DateFormat dmy". Hours are four digits
    ''' with no colon, for example "0930", which BuscarTickets turns into "09:30".
    ''' </summary>
    Protected WithEvents CFechaInicial As System.Web.UI.WebControls.TextBox
    Protected WithEvents CHoraInicial As System.Web.UI.WebControls.TextBox
    Protected WithEvents VFechaInicial As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REFechaInicial As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents VHoraInicial As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REHoraInicial As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents BtnMediaHora As System.Web.UI.WebControls.Button
    Protected WithEvents Btn5Minutos As System.Web.UI.WebControls.Button
    Protected WithEvents CFechaFinal As System.Web.UI.WebControls.TextBox
    Protected WithEvents CHoraFinal As System.Web.UI.WebControls.TextBox
    Protected WithEvents VFechaFinal As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REFechaFinal As System.Web.UI.WebControls.CompareValidator
    Protected WithEvents VHoraFinal As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REHoraFinal As System.Web.UI.WebControls.RegularExpressionValidator
    ''' <summary>
    ''' When checked, a reprint goes to the printer of the row's own position, taken from the grid's
    ''' ninth cell. When unchecked, it goes to the printer picked in CImpresora.
    ''' </summary>
    Protected WithEvents ChkMismaImpresora As System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents CImpresora As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents BtnTodas As System.Web.UI.WebControls.Button
    Protected WithEvents BtnErroresImp As System.Web.UI.WebControls.Button
    Protected WithEvents BtnPosicionCarga As System.Web.UI.WebControls.Button
    Protected WithEvents BtnVentasEmpresa As System.Web.UI.WebControls.Button
    Protected WithEvents BtnVentasProductos As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' The reprint action reads NumEs, NumMov, Monto and NumImpresora from cells 1, 2, 5 and 8.
    ''' Reordering the query columns or the grid columns changes what gets queued.
    ''' </summary>
    Protected WithEvents DatosTickets As System.Web.UI.WebControls.DataGrid
    Protected WithEvents ColaImpresion As System.Web.UI.WebControls.DataGrid
    Protected WithEvents PanelBusqueda As System.Web.UI.WebControls.Panel
    Protected WithEvents CBusqueda3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnBuscarPosicion As System.Web.UI.WebControls.Button
    Protected WithEvents DatosPosCarga As System.Web.UI.WebControls.DataGrid
    Protected WithEvents BtnRegresar2 As System.Web.UI.WebControls.Button
    Protected WithEvents PanelPosCargas As System.Web.UI.WebControls.Panel
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents BtnVentasContado As System.Web.UI.WebControls.Button
    Protected WithEvents BtnVentasEmpresas As System.Web.UI.WebControls.Button
    Protected WithEvents CBusqueda2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnLeer As System.Web.UI.WebControls.Button
    Protected WithEvents BtnRegresar1 As System.Web.UI.WebControls.Button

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
    ''' Runs before any button or grid event. It handles login, the session check, permission 101
    ''' and the station lookup. On the first request it also fills the printer list and the default
    ''' date window; on a postback it refreshes the print queue.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stored on every request, before any check that might redirect.
        Session("Action") = "/garretec/facturacion/selecciona_serie.aspx?algo=0"

        ' A request with Bandera=1 carries credentials and becomes a login that fills the session.
        ' Other requests rely on the values a previous login left in the session.
        If Request("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC()
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")

            LUsuario.Text = Session("SobreNombre")
        End If

        'Verificar usuario
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")
        'Verifica que usuario tenga permiso
        Dim Acceso2 As New AccesoGarretec
        ' Permiso returns 0 on a database failure and -1 when the user lacks option 101. With 1,
        ' or with any value not listed, the Select falls through and the page keeps loading.
        Select Case Acceso2.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 101)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Reimpresion Notas"
                Session("mensaje3") = "Opcion: Reimpresion Notas"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1

        End Select


        Dim con As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim conBase As String = Application("Conexion")
        Dim NumEmpresa As Integer = Request("NumEmpresa")

        Try
            con = New SqlConnection(conBase)
            con.Open()
            cmd.Connection = con

        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Confirms that the session's station exists. If no row comes back, reading the column
            ' after an unchecked Read throws, and the Catch sends the user to the error page with
            ' code 19.
            Sql = "Select NumEs From TEstaciones Where NumEs = @NumEs"
            cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)

            cmd.CommandText = Sql
            Reader = cmd.ExecuteReader()
            Reader.Read()
            CNumEs.Text = Reader("NumEs")
            Reader.Close()
        Catch
            con.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        ' Only the first request sets the defaults. On a postback, overwriting them would discard
        ' the dates, hours and printer the user chose.
        If Not Page.IsPostBack Then
            Try
                Sql = "Select NumImpresora, Descripcion From TImpresoras Where NumEs = " & CNumEs.Text

                cmd.CommandText = Sql
                Reader = cmd.ExecuteReader()
                CImpresora.DataTextField = "Descripcion"
                CImpresora.DataValueField = "NumImpresora"
                CImpresora.DataSource = Reader
                CImpresora.DataBind()
                ' Any failure loading printers is swallowed, which leaves the list empty. The
                ' reprint handler later catches that case and shows a message instead of failing.
                CImpresora.SelectedIndex = 0
                Reader.Close()
            Catch
            End Try

            ' The default date uses the server's short date format. It is later sent as text under
            ' dmy, so it only matches when that format puts the day first.
            CFechaInicial.Text = FormatDateTime(Now, DateFormat.ShortDate)
            CFechaFinal.Text = CFechaInicial.Text

            ' "0000" to "2359" becomes "00:00" to "23:59", which covers the whole day.
            CHoraInicial.Text = "0000"
            CHoraFinal.Text = "2359"

            ' Pressing a key in the position filter box calls the page's submitbuscar script with
            ' the id of BtnBuscarPosicion.
            CBusqueda3.Attributes.Add("onkeypress", "javascript: submitbuscar('BtnBuscarPosicion');")
        Else
            ' Postback events run after Load, so the queue is shown even for events that don't
            ' touch it. Handlers that add to the queue refresh it again.
            VerColaImpresion()
        End If

        con.Close()

    End Sub

    ''' <summary>
    ''' Opens its own connection, because Page_Load closes its connection before events run. It
    ''' binds every row of TImpresionesPend with no station filter, then closes the reader and
    ''' connection in Finally.
    ''' </summary>
    Protected Sub VerColaImpresion()
        'Ver la cola de impresion
        Dim con As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim conBase As String = Application("Conexion")

        Try
            con = New SqlConnection(conBase)
            con.Open()
            cmd.Connection = con

        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try


        Try
            Sql = "Select * From TImpresionesPend"
            cmd.CommandText = Sql
            Reader = cmd.ExecuteReader()
            ColaImpresion.DataSource = Reader
            ColaImpresion.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            If Reader IsNot Nothing Then Reader.Close()
            con.Close()
        End Try
    End Sub

    Private Sub BtnMediaHora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMediaHora.Click
        Minutos(-30)
    End Sub

    Private Sub Btn5Minutos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn5Minutos.Click
        Minutos(-5)
    End Sub

    ''' <summary>
    ''' Sets a window that starts Min minutes ago and ends one minute from now, then runs search
    ''' type 1. For example, at 14:20 with -30 the hours become "1350" and "1421". At 00:10 the
    ''' start date falls on the previous day with hour "2340", because date and time are each taken
    ''' from the same shifted value.
    ''' </summary>
    Protected Sub Minutos(ByVal Min As Integer)
        Dim Hora As String
        Dim HoraA As String

        Hora = FormatDateTime(DateAdd(DateInterval.Minute, Min, Now), DateFormat.ShortTime)
        ' The end is set one minute ahead so that sales recorded during the current minute still
        ' fall inside the Between range.
        HoraA = FormatDateTime(DateAdd(DateInterval.Minute, 1, Now), DateFormat.ShortTime)

        CFechaInicial.Text = FormatDateTime(DateAdd(DateInterval.Minute, Min, Now), DateFormat.ShortDate)
        CHoraInicial.Text = Replace(Hora, ":", "")

        CFechaFinal.Text = FormatDateTime(DateAdd(DateInterval.Minute, 1, Now), DateFormat.ShortDate)
        CHoraFinal.Text = Replace(HoraA, ":", "")

        BuscarTickets(1)
    End Sub

    ''' <summary>
    ''' Builds one SELECT over TMovs and appends a Where clause chosen by TipoBusqueda. It stores
    ''' the text in the session for paging, rebinds from page 0 and refreshes the queue.
    ''' </summary>
    Protected Sub BuscarTickets(ByVal TipoBusqueda As Integer)
        Dim Sql As String = ""
        ' Takes the first two and last two characters of the hour field, so "0930" becomes
        ' "09:30". Single quotes are doubled because the value goes inside a quoted literal.
        Dim HoraI As String = Replace(Left(CHoraInicial.Text, 2) & ":" & Right(CHoraInicial.Text, 2), "'", "''")
        Dim HoraF As String = Replace(Left(CHoraFinal.Text, 2) & ":" & Right(CHoraFinal.Text, 2), "'", "''")
        Dim FechaI As String = Replace(CFechaInicial.Text, "'", "''")
        Dim FechaF As String = Replace(CFechaFinal.Text, "'", "''")

        ' Style 20 in char(16) shows Fecha as "yyyy-mm-dd hh:mi". NumImpresora comes from the
        ' movement's position in TPosCarga. When no position matches, the cell holds no number,
        ' and the reprint handler then falls back to printer 1.
        Sql = "Set DateFormat dmy " & _
              "Select NumEs, NumMov, NumPosCarga, Volumen, Monto, Fecha=convert(char(16),Fecha,20), " & _
              "EdoImp=(Select Descripcion From TEstadosImpresion Where EstadoImp = TMovs.EstadoImp), " & _
              "NumImpresora=(Select NumImpresora From TPosCarga Where NumPosCarga = TMovs.NumPosCarga and NumEs = " & CNumEs.Text & ") " & _
              "From TMovs "

        ' Case 1 takes TipoMov 2 or 3 with a position above 0. Case 4 takes TipoMov 2 with a
        ' position. Case 5 adds EstadoImp = 1 to case 1. Case 6 takes every TipoMov 3. Case 7
        ' takes TipoMov 2 with position 0. Any value not listed here appends no Where.
        Select Case TipoBusqueda
            Case 1
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov in (2,3) and NumPosCarga > 0 and NumEs = " & CNumEs.Text
            Case 2
                'Busqueda por cliente
            Case 3
                'Busqueda por posicion de carga
                Dim NumPosCarga As Long
                ' Text that isn't a number leaves "NumPosCarga = NULL" in the query. That
                ' comparison matches no rows, so the grid comes back empty instead of the SQL
                ' failing.
                Dim PosCarga As String = "NULL"
                If Long.TryParse(CNumPosCarga.Text.Trim(), NumPosCarga) Then
                    PosCarga = NumPosCarga.ToString()
                End If
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov in (2,3) and NumPosCarga = " & PosCarga & " and NumEs = " & CNumEs.Text
            Case 4
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov = 2 and NumPosCarga > 0 and NumEs = " & CNumEs.Text
            Case 5
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov in (2,3) and NumPosCarga > 0 and EstadoImp = 1 and NumEs = " & CNumEs.Text
            Case 6
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov = 3 and NumEs = " & CNumEs.Text
            Case 7
                Sql += "Where Fecha Between '" & FechaI & " " & HoraI & "' and '" & FechaF & " " & HoraF & "' and TipoMov = 2 and NumPosCarga = 0 and NumEs = " & CNumEs.Text

        End Select

        'Se busca al final para no cambiar las validaciones de arriba
        Sql += " Order By Fecha Desc"

        ' The paging handler replays this text. Changing pages therefore repeats the last search
        ' rather than reading the current date fields.
        Session("Sql") = Sql
        ' A new result can have fewer pages than the old one. Binding with a page index beyond the
        ' page count would make the grid throw.
        DatosTickets.CurrentPageIndex = 0
        DoDataBind(Sql)
        VerColaImpresion()

    End Sub

    ''' <summary>
    ''' Fills a DataSet and binds its view, because the grid's built-in paging needs a source whose
    ''' row count is known; a reader does not provide one.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        Dim con As SqlConnection = Nothing
        Dim conBase As String = Application("Conexion")

        Try
            con = New SqlConnection(conBase)
            con.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Dim Da As New SqlDataAdapter(Sql, con)
            Dim Ds As New DataSet()
            Da.Fill(Ds, "TMovs")
            DatosTickets.DataSource = Ds.Tables("TMovs").DefaultView
            DatosTickets.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds from the SQL that BuscarTickets saved, at the new page index.
    ''' </summary>
    Private Sub DatosTickets_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosTickets.PageIndexChanged
        DatosTickets.CurrentPageIndex = e.NewPageIndex
        DoDataBind(Session("Sql"))
    End Sub

    ''' <summary>
    ''' The grid's delete command queues the row for reprint. Cells(2) is compared as a string: "15"
    ''' &gt; "0" passes, while "0" and blank text do not.
    ''' </summary>
    Private Sub DatosTickets_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosTickets.DeleteCommand
        If e.Item.Cells(2).Text > "0" Then
            Dim con As SqlConnection = Nothing
            Dim cmd As New SqlCommand
            Dim conBase As String = Application("Conexion")
            Dim NumImpresora As Integer
            Dim Sql As String = ""

            Try
                con = New SqlConnection(conBase)
                con.Open()
                cmd.Connection = con

            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            If ChkMismaImpresora.Checked Then
                'Si ya se imprimio el ticket en la impresora x, se imprimira el duplicado de la misma impresora

                Try
                    ' The cell text is converted implicitly to Integer.
                    NumImpresora = e.Item.Cells(8).Text
                Catch ex As Exception
                    'En caso que no tenga posicion de carga, se imprime en la impresora 1
                    NumImpresora = 1
                End Try
            Else
                ' Covers a station with no printers, or a printer load that failed on the first
                ' request.
                If CImpresora.SelectedItem Is Nothing Then
                    Mensaje.ShowMessage("No hay Impresoras para la Estacion de Servicio")
                    con.Close()
                    Exit Sub
                End If
                NumImpresora = CImpresora.SelectedItem.Value

            End If

            Try
                ' Monto has its commas removed, so a displayed "1,250.50" is sent as "1250.50".
                ' Every insert failure goes to the error page with the note that the sale is
                ' already queued.
                Sql = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (@NumEs, @NumMov, @NumImpresora, @Monto)"
                cmd.Parameters.AddWithValue("@NumEs", e.Item.Cells(1).Text)
                cmd.Parameters.AddWithValue("@NumMov", e.Item.Cells(2).Text)
                cmd.Parameters.AddWithValue("@NumImpresora", NumImpresora)
                cmd.Parameters.AddWithValue("@Monto", Replace(e.Item.Cells(5).Text, ",", ""))
                cmd.CommandText = Sql
                cmd.ExecuteNonQuery()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=Esta Venta ya se Encuentra en la Cola de Impresion&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                ' Finally closes the connection and reloads the queue, so a job that was just
                ' added appears right away.
                con.Close()
                VerColaImpresion()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only "POS" binds a grid. Any other value leaves DatosPosCarga unchanged.
    ''' </summary>
    Protected Sub DoDataBindDespPos(ByVal DespPos As String, ByVal Sql As String)
        Dim con As SqlConnection = Nothing
        Dim conBase As String = Application("Conexion")

        Try
            con = New SqlConnection(conBase)
            con.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Select Case DespPos
                Case "DESP"
                    Dim Da As New SqlDataAdapter(Sql, con)
                    Dim Ds As New DataSet()
                    Da.Fill(Ds, "TDespPos")
                Case "POS"
                    Dim Da As New SqlDataAdapter(Sql, con)
                    Dim Ds As New DataSet()
                    Da.Fill(Ds, "TDespPos")
                    DatosPosCarga.DataSource = Ds.Tables("TDespPos").DefaultView
                    DatosPosCarga.DataBind()
            End Select

        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            con.Close()
        End Try
    End Sub

    Private Sub BtnTodas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTodas.Click
        BuscarTickets(1)
    End Sub

    ''' <summary>
    ''' Swaps the ticket search panel for the position list, which shows every position of the
    ''' station with no description filter.
    ''' </summary>
    Private Sub BtnPosicionCarga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPosicionCarga.Click
        Dim Sql As String = ""

        Sql = "Select NumEs, NumPosCarga, Descripcion From TPosCarga Where NumEs = " & CNumEs.Text

        PanelBusqueda.Visible = False
        PanelPosCargas.Visible = True
        DoDataBindDespPos("POS", Sql)

    End Sub

    Private Sub BtnVentasContado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVentasContado.Click
        ' Type 4 means TipoMov 2 with a position above 0.
        BuscarTickets(4)
    End Sub

    Private Sub BtnErroresImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnErroresImp.Click
        BuscarTickets(5)
    End Sub

    Protected Sub BtnVentasEmpresa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVentasEmpresa.Click
        ' Type 6 means TipoMov 3, with any position.
        BuscarTickets(6)
    End Sub

    Protected Sub BtnVentasProductos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVentasProductos.Click
        ' Type 7 means TipoMov 2 with position 0.
        BuscarTickets(7)
    End Sub

    ''' <summary>
    ''' Matches any description that contains the typed text. The page is reset because the filtered
    ''' list may be shorter.
    ''' </summary>
    Private Sub BtnBuscarPosicion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarPosicion.Click
        Dim Sql As String = ""

        DatosPosCarga.CurrentPageIndex = 0
        Sql = "Select NumEs, NumPosCarga, Descripcion From TPosCarga Where NumEs = " & CNumEs.Text & " and Descripcion Like '%" & Replace(CBusqueda3.Text, "'", "''") & "%'"
        DoDataBindDespPos("POS", Sql)

    End Sub

    ''' <summary>
    ''' Rebuilds the filter from the current box text, so an edit made without searching first takes
    ''' effect when the page changes.
    ''' </summary>
    Private Sub DatosPosCarga_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosPosCarga.PageIndexChanged
        Dim Sql As String = ""

        Sql = "Select NumEs, NumPosCarga, Descripcion From TPosCarga Where NumEs = " & CNumEs.Text & " and Descripcion Like '%" & Replace(CBusqueda3.Text, "'", "''") & "%'"
        DatosPosCarga.CurrentPageIndex = e.NewPageIndex
        DoDataBindDespPos("POS", Sql)

    End Sub

    ''' <summary>
    ''' The first cell is compared as a string and copied as the position number. Search type 3 then
    ''' runs over the current date window and returns the user to the search panel.
    ''' </summary>
    Private Sub DatosPosCarga_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.ItemCommand
        If e.Item.Cells(0).Text > "0" Then
            CNumPosCarga.Text = e.Item.Cells(0).Text
            PanelBusqueda.Visible = True
            PanelPosCargas.Visible = False
            BuscarTickets(3)
        End If
    End Sub

    Private Sub BtnRegresar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRegresar1.Click
        Regresar()
    End Sub

    ''' <summary>
    ''' Shows the search panel and hides the position list. BtnRegresar2 does the same thing inline.
    ''' </summary>
    Protected Sub Regresar()
        PanelBusqueda.Visible = True
        PanelPosCargas.Visible = False
    End Sub

    Private Sub BtnRegresar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRegresar2.Click
        PanelBusqueda.Visible = True
        PanelPosCargas.Visible = False
    End Sub
End Class
