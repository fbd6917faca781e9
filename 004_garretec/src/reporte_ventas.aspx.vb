Partial Public Class reporte_ventas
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
    ''' Runs on every request. When the Bandera flag is set, it logs the user in from request
    ''' values. It then sends away any session without a numeric user number and checks permission
    ''' 57. Only on the first load does it fill the lists, the station labels and the default dates,
    ''' and remove from TipoReporte the reports the user may not open. Last, on every load, it
    ''' copies the date and hour fields back into Session.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página

        Session("Action") = "/garretec/dispensarios/reporte_ventas.aspx?algo=0"

        ' Request(...) searches the query string, form, cookies and server variables, so the
        ' credentials may arrive by either GET or POST. The session user number and nickname are
        ' whatever ValidarUsuarioGARRETEC left in U.
        If Request("Bandera") = "1" Then
            Dim U As New AccesoGarretec
            Call U.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = U.NumUsuarioGARRETEC
            Session("SobreNombre") = U.SobreNombre
            Session("NumEs") = Request("NumEs")
        End If

        ' A missing session entry is Nothing, and IsNumeric returns False for it, so a request
        ' with no login ends here. Response.Redirect ends the response, so nothing below runs for
        ' that request.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        Dim Acceso As New AccesoGarretec()
        ' Only the results 0, -1 and 1 are handled, and any other value falls through like 1. Case
        ' 0 reports whatever the last Visual Basic error left in Err.Description. Case -1 leaves
        ' three messages in Session for garretec.aspx to show.
        Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 57) 'Reportes Generales
            Case 0 : Response.Redirect(Application("PaginaError") & _
                    "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                    ", Servidor: " & Application("Servidor") & _
                   "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            Case -1 : Session("mensaje1") = "Usuario no tiene Privilegios" : Session("mensaje2") = "Privilegio Denegado: Reportes" : Session("mensaje3") = "Opcion: Reportes Generales" : Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1 'Permitir Acceso
        End Select

        ' The setup runs only on the first load, so on postbacks the user's selections survive in
        ' view state and are not reset to the defaults.
        If Not Page.IsPostBack Then
            Dim F, HoraCorte As Date
            ' F is one month before now, so the FE month and year default to the previous month.
            ' In March, F is in February and index 1 is selected. In January, F is in December of
            ' the previous year, so the year list starts one year back.
            F = DateAdd(DateInterval.Month, -1, Now)
            For I As Integer = 0 To 5
                ddAnoFE.Items.Insert(I, DateAdd(DateInterval.Year, -I, F).Year.ToString)
            Next
            Try
                ' This expects ddMesFE to list the months from January to December, so that index
                ' Month-1 is the right month. An out-of-range index is swallowed and the default
                ' selection stays.
                ddMesFE.SelectedIndex = F.Month - 1
            Catch ex As Exception
            End Try

            ' In Visual Basic, Nothing = "" is True, so a session with no catalog yet also falls
            ' back to the default catalog name.
            If Session("BD") = "" Then Session("BD") = "garretec"
            LBD.Text = Session("BD")

            Dim Conexion As SqlClient.SqlConnection = Nothing
            Dim Comando As New SqlClient.SqlCommand
            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim SQL As String = ""
            ' The catalog comes from Session("BD"), which BD.aspx can change (see LBD_Click). The
            ' station queries below therefore read whichever database the user picked, while the
            ' permission checks use Application("Conexion").
            Dim ConStr As String = "data source=" & Application("Servidor") & _
                ";initial catalog=" & Session("BD") & _
                ";persist security info=True;password=" & Application("Password") & _
                ";user id=" & Application("Usuario") & ";packet size=4096"
            Try
                Conexion = New SqlClient.SqlConnection(ConStr)
                Conexion.Open()
                Comando.Connection = Conexion
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                SQL = "Select NumEs, RazonSocial, Siglas, RFC From TEstaciones " & _
                    "Where NumEs = @NumEs"
                Comando.CommandText = SQL
                ' One SqlCommand is reused for every query below, and parameters pile up on it.
                ' The @NumEs added here is still bound when the cut-off hour is read.
                Comando.Parameters.AddWithValue("@NumEs", Session("NumEs"))
                Registro = Comando.ExecuteReader
                ' The result of Read is not checked. If no station matches, Item throws and the
                ' Catch sends the user to the error page.
                Registro.Read()
                CNumEs.Text = Registro.Item("NumEs")
                LRazonSocialEs.Text = Registro.Item("RazonSocial")
                LSiglasEs.Text = Registro.Item("Siglas")
                LRFCEs.Text = Registro.Item("RFC")
            Catch
                Conexion.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=" & Session("adaptador") & "&error=" & QuitarCambioDeLinea(Err.Description, SQL))
            Finally
                If Registro IsNot Nothing Then Registro.Close()
            End Try

            Try
                SQL = "Select HoraCorteGasolinera From TEstaciones " & _
                    "Where NumEs = @NumEs"
                Comando.CommandText = SQL
                Registro = Comando.ExecuteReader
                Registro.Read()
                HoraCorte = Registro.Item("HoraCorteGasolinera")
            Catch
                ' When the cut-off hour can't be read, the literal is converted implicitly to
                ' Date. Only its time of day matters, because HoraCorte is later used only through
                ' FormatDateTime(..., ShortTime).
                HoraCorte = "01-01-2001 06:00:00"
            Finally
                Registro.Close()
            End Try

            Try
                ' The station number shown in CNumEs is passed as a second parameter. The command
                ' now carries both @NumEs and @NumEsPosCarga.
                SQL = "Select NumPosCarga, Descripcion From TPosCarga Where NumEs = @NumEsPosCarga"
                Comando.CommandText = SQL
                Comando.Parameters.AddWithValue("@NumEsPosCarga", CNumEs.Text)
                Registro = Comando.ExecuteReader
                PosCarga.DataSource = Registro
                PosCarga.DataTextField = "Descripcion"
                PosCarga.DataValueField = "NumPosCarga"
                PosCarga.DataBind()
                Registro.Close()

                ' The same query runs a second time because a data reader is forward-only and was
                ' used up by the first DataBind. This second reader fills PosCargaDisp.
                Registro = Comando.ExecuteReader
                PosCargaDisp.DataSource = Registro
                PosCargaDisp.DataTextField = "Descripcion"
                PosCargaDisp.DataValueField = "NumPosCarga"
                PosCargaDisp.DataBind()
            Catch
                Conexion.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=" & Session("adaptador") & "&error=" & QuitarCambioDeLinea(Err.Description, SQL))
            Finally
                Registro.Close()
            End Try

            Try
                ' Errors here are ignored, so CTTFactura may stay empty. The Finally closes the
                ' page's only connection, because this is the last query in Page_Load.
                SQL = "Select TipoFactura, Descripcion From TTFactura Where TipoFactura in (2, 3, 5) "
                Comando.CommandText = SQL
                Registro = Comando.ExecuteReader
                CTTFactura.DataSource = Registro
                CTTFactura.DataTextField = "Descripcion"
                CTTFactura.DataValueField = "TipoFactura"
                CTTFactura.DataBind()
            Catch
            Finally
                Registro.Close()
                Conexion.Close()
            End Try


            ' With nothing in Session, the range runs from yesterday to today, both at the
            ' station's cut-off hour, which gives one full business day. For example, with a 06:00
            ' cut-off it runs from yesterday 06:00 to today 06:00. Otherwise the values saved by a
            ' previous visit are shown again.
            If Session("FechaInicial") = "" Then
                CFechaInicial.Value = FormatDateTime(DateAdd(DateInterval.Day, -1, Now()), DateFormat.ShortDate)
                CHoraInicial.Text = Hora4(FormatDateTime(HoraCorte, DateFormat.ShortTime))
            Else
                CFechaInicial.Value = FormatDateTime(Session("FechaInicial"), DateFormat.ShortDate)
                CHoraInicial.Text = Hora4(FormatDateTime(Session("FechaInicial"), DateFormat.ShortTime))
            End If

            If Session("FechaFinal") = "" Then
                CFechaFinal.Value = FormatDateTime(Now, DateFormat.ShortDate)
                CHoraFinal.Text = Hora4(FormatDateTime(HoraCorte, DateFormat.ShortTime))
            Else
                CFechaFinal.Value = FormatDateTime(Session("FechaFinal"), DateFormat.ShortDate)
                CHoraFinal.Text = Hora4(FormatDateTime(Session("FechaFinal"), DateFormat.ShortTime))
            End If
            ' CHoraCorte is shown only for report 19, where it replaces both hour boxes (see
            ' TipoReporte_SelectedIndexChanged and BtnAceptar_Click).
            CHoraCorte.Text = Hora4(FormatDateTime(HoraCorte, DateFormat.ShortTime))


            ' When grouped reports are denied, reports 5 and 17 are removed. FindByValue converts
            ' the number to its string value.
            Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 93) 'Reportes Agrupados
                Case 0 : Response.Redirect(Application("PaginaError") & _
                    "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                    ", Servidor: " & Application("Servidor") & _
                   "&error=" & QuitarCambioDeLinea(Err.Description, ""))
                Case -1
                    TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(5)))
                    TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(17)))
                Case 1 'Permitir Acceso
            End Select

            'Reporte Simplificado
            Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 95)
                Case 0 : Response.Redirect(Application("PaginaError") & _
                       "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                       ", Servidor: " & Application("Servidor") & _
                      "&error=" & QuitarCambioDeLinea(Err.Description, ""))
                Case -1
                    ' The three hidden labels hold "0"/"1" flags for simplified, complete and
                    ' differential reports. The pruning below reads these flags.
                    ReportesSimplificados.Text = "0"
                Case 1 : ReportesSimplificados.Text = "1"
            End Select

            'Reporte Completo
            Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 97)
                Case 0 : Response.Redirect(Application("PaginaError") & _
                    "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                    ", Servidor: " & Application("Servidor") & _
                   "&error=" & QuitarCambioDeLinea(Err.Description, ""))
                Case -1 : ReportesCompletos.Text = "0"
                Case 1 : ReportesCompletos.Text = "1"
            End Select

            'Reporte Diferencial
            Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 99)
                Case 0 : Response.Redirect(Application("PaginaError") & _
                    "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                    ", Servidor: " & Application("Servidor") & _
                   "&error=" & QuitarCambioDeLinea(Err.Description, ""))
                Case -1 : ReportesDiferencial.Text = "0"
                Case 1 : ReportesDiferencial.Text = "1"
            End Select

            ' Together the two flags decide what is removed. With neither flag set, reports 0, 1,
            ' 3, 4, 6, 11, 12, 20, 21 and 17 are removed. With simplified only, 17 and 11 are
            ' removed and RadioVentas is cleared. With complete only, 20, 12 and 13 are removed
            ' and RadioVentas is forced on. With both set, nothing is removed and the user
            ' chooses.
            Select Case ReportesCompletos.Text
                Case "0"
                    If ReportesSimplificados.Text = "0" Then
                        TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(0))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(1))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(3))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(4))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(6))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(11))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(12))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(20))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(21)))
                        ' Report 17 may already have been removed when grouped reports were
                        ' denied. In that case FindByValue gives Nothing, IndexOf gives -1 and
                        ' RemoveAt throws, which the Try absorbs.
                        Try : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(17))) : Catch : End Try
                        RadioVentas.Visible = False
                    Else
                        ' Unchecked and hidden, RadioVentas always leaves the Ventas parameter
                        ' empty in BtnAceptar_Click for a user who has only simplified reports.
                        RadioVentas.Checked = False
                        RadioVentas.Visible = False
                        Try : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(17))) : Catch : End Try
                        TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(11)))
                    End If

                Case "1"
                    If ReportesSimplificados.Text = "0" Then
                        ' Checked and hidden, RadioVentas always sends Ventas=1 for a user who has
                        ' only complete reports.
                        RadioVentas.Checked = True
                        RadioVentas.Visible = False
                        TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(20))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(12))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(13)))
                    Else
                        RadioVentas.Visible = True
                    End If
            End Select

            ' Without the differential permission, reports 16 and 19 are removed. These are the
            ' two reports the differential flag controls.
            If ReportesDiferencial.Text = "0" Then : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(16))) : TipoReporte.Items.RemoveAt(TipoReporte.Items.IndexOf(TipoReporte.Items.FindByValue(19))) : End If

        End If

        ' Page_Load runs before the button's Click handler, so on every postback the current "date
        ' hour" pair is saved in Session. The next visit shows the same range again.
        If CFechaInicial.Value <> "" Then Session("FechaInicial") = CFechaInicial.Value & " " & Hora5(CHoraInicial.Text)
        If CFechaFinal.Value <> "" Then Session("FechaFinal") = CFechaFinal.Value & " " & Hora5(CHoraFinal.Text)
    End Sub


    ''' <summary>
    ''' Every panel is hidden first, and then only those the chosen report needs are shown. Report 8
    ''' shows none, report 32 shows only the FE month panel, and values not listed leave everything
    ''' hidden. The hour boxes are visible by default, and report 19 swaps them for the read-only
    ''' cut-off hour.
    ''' </summary>
    Private Sub TipoReporte_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoReporte.SelectedIndexChanged
        PanelFechas.Visible = False
        PanelPosCarga.Visible = False
        PanelPosCargas.Visible = False
        PanelDetallado.Visible = False
        PanelGraficos.Visible = False
        PanelFacturas.Visible = False
        PanelConsumio.Visible = False
        PanelVentas.Visible = False
        LHoraCorte.Visible = False
        CHoraCorte.Visible = False
        CHoraInicial.Visible = True
        CHoraFinal.Visible = True
        PanelFE.Visible = False
        Select Case TipoReporte.SelectedItem.Value
            Case 0 : PanelFechas.Visible = True : PanelVentas.Visible = True
            Case 1 : PanelFechas.Visible = True
            Case 16 : PanelFechas.Visible = True : PanelVentas.Visible = True
            Case 19 : PanelFechas.Visible = True : LHoraCorte.Visible = True : CHoraCorte.Visible = True : CHoraInicial.Visible = False : CHoraFinal.Visible = False
            Case 2 : PanelFechas.Visible = True
            Case 18 : PanelFechas.Visible = True
            Case 10 : PanelFechas.Visible = True
            Case 3 : PanelFechas.Visible = True : PanelVentas.Visible = True
            Case 20 : PanelFechas.Visible = True
            Case 21 : PanelFechas.Visible = True : PanelVentas.Visible = True
            Case 4 : PanelFechas.Visible = True : PanelPosCargas.Visible = True : PanelVentas.Visible = True
            Case 17 : PanelFechas.Visible = True : PanelPosCarga.Visible = True
            Case 5 : PanelFechas.Visible = True : PanelPosCargas.Visible = True
            Case 6 : PanelFechas.Visible = True : PanelVentas.Visible = True
            Case 7 : PanelFechas.Visible = True
            Case 8
            Case 9 : PanelFechas.Visible = True
            Case 11 : PanelFechas.Visible = True
            Case 12 : PanelFechas.Visible = True : PanelDetallado.Visible = True
            Case 13 : PanelFechas.Visible = True : PanelDetallado.Visible = True
            Case 14 : PanelFechas.Visible = True : PanelFacturas.Visible = True : PanelDetallado.Visible = True
            Case 15 : PanelFechas.Visible = True : PanelConsumio.Visible = True
            Case 32 : PanelFE.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Builds the URL for the chosen report and opens it in a pop-up window through a script
    ''' written into the response. Report 32 instead builds a text file on the server and offers it
    ''' for download.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim Ruta, FechaInicio, FechaFin, PosCargas, Detallado, TTFacturas As String
        Dim Ventas As String = ""
        Dim I As Integer
        Dim S As String = ""
        Dim T As String = ""

        ' Report 19 uses the station cut-off hour at both ends, which matches the panel
        ' TipoReporte_SelectedIndexChanged shows for it.
        If TipoReporte.SelectedItem.Value = 19 Then
            FechaInicio = CFechaInicial.Value & " " & Hora5(CHoraCorte.Text)
            FechaFin = CFechaFinal.Value & " " & Hora5(CHoraCorte.Text)
        Else
            FechaInicio = CFechaInicial.Value & " " & Hora5(CHoraInicial.Text)
            FechaFin = CFechaFinal.Value & " " & Hora5(CHoraFinal.Text)
        End If

        ' The dispenser list comes from the posted value PosCargaAut rather than from a server
        ' control on this page.
        PosCargas = Request("PosCargaAut")
        If ChkDetallado.Checked = True Then
            Detallado = "1"
        Else
            Detallado = "0"
        End If
        If RadioVentas.Checked = True Then Ventas = "1"

        ' The selected invoice types are joined with commas. For example, selecting types 2 and 5
        ' gives T = "2,5".
        For I = 0 To CTTFactura.Items.Count - 1
            If CTTFactura.Items(I).Selected = True Then
                If T <> "" Then T &= ","
                T &= CTTFactura.Items(I).Value.ToString
            End If

        Next
        ' Only report 14 needs an invoice type. The other reports ignore T.
        If T = "" And TipoReporte.SelectedItem.Value = 14 Then Mensaje.ShowMessage("Por Favor Seleccione al menos un Tipo de Factura a buscar") : Exit Sub


        ' The route starts with TipoReporte and a trailing "&", and each case adds its own
        ' parameters. Report 8 adds nothing, so its URL ends in "&". Report 11 replaces the route
        ' with the export page.
        Ruta = "/garretec/dispensarios/reporte_dispensarios.aspx?TipoReporte=" & TipoReporte.SelectedItem.Value.ToString & "&"
        Select Case TipoReporte.SelectedItem.Value
            Case 0 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 1 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 16 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 2 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 18 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 10 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 3 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 20 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 19 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&sinT=1"
            Case 21 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 4 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&PosCargas=" & PosCargas & "&Ventas=" & Ventas
            Case 17 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&PosCarga=" & PosCarga.SelectedItem.Value.ToString
            Case 5 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&PosCargas=" & PosCargas
            Case 6 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Ventas=" & Ventas
            Case 7 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 8
            Case 9 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 11 : Ruta = "/garretec/exportar/exporta.aspx?FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin
            Case 12 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Detallado=" & Detallado
            Case 13 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Detallado=" & Detallado
            Case 14 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&EmpresaInicial=" & CEmpresaInicial.Text & "&EmpresaFinal=" & CEmpresaFinal.Text & "&TTFactura=" & T & "&Detallado=" & Detallado
                ' The first COtros item decides whether cancelled invoices are included.
                If COtros.Items(0).Selected = True Then : Ruta &= "&Canceladas=1" : Else : Ruta &= "&Canceladas=0" : End If
            Case 15 : Ruta = Ruta & "FechaInicial=" & FechaInicio & "&FechaFinal=" & FechaFin & "&Consumio=" & CConsumio.Text & "&Detallado=" & Detallado
            ' Report 32 opens no window. Only a month strictly before the current one is accepted,
            ' compared by the first day of each month, so both the current month and any later
            ' month are refused. After the file is generated, Exit Sub skips the script write
            ' below.
            Case 32 : Ruta = Ruta & "MesFE=" & ddMesFE.SelectedItem.Value.ToString & "&AnoFE=" & ddAnoFE.SelectedItem.Value.ToString
                Dim FSolicitud As New Date(CInt(ddAnoFE.SelectedItem.Value), CInt(ddMesFE.SelectedItem.Value), 1)
                Dim FActual As New Date(Now.Year, Now.Month, 1)
                If FSolicitud >= FActual Then : Mensaje.ShowMessage("NO PUEDE CONSULTAR EL REPORTE DEL MES ACTUAL NI SUPERIOR") : Exit Sub : End If
                GenerarReporteMensualFE()
                Exit Sub
        End Select
        ' JavaScriptStringEncode escapes the URL for the single-quoted script string. The fixed
        ' window name makes later requests reuse the same pop-up.
        Response.Write("<script>window.open('" & System.Web.HttpUtility.JavaScriptStringEncode(Ruta) & "','ReporteDispensarios','scrollbars=yes,width=1023,height=690,left=0,top=0');</script>")
    End Sub

    ''' <summary>
    ''' Creates the monthly FE text file. The file name comes from a SQL function fed with the
    ''' station RFC, year and month. The procedure ReporteMensualFE runs next, then each row of
    ''' TReporteMensualFE is written as one line. Last, the download button is shown, and the file's
    ''' physical path and name are left in labels for btnDescargarArchivo_Click. This uses
    ''' Application("Conexion"), not the catalog chosen in Session.
    ''' </summary>
    Protected Sub GenerarReporteMensualFE()
        Dim RutaArchivoTXT As String = ""
        Dim NombreArchivo As String = ""
        Dim Conexion As SqlClient.SqlConnection = Nothing
        Dim Comando As New SqlClient.SqlCommand
        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim ConStr As String = CStr(Application("Conexion"))
        Dim SQL2 As String = ""
        Dim NombreArchivoTXT, returnvalue As String
        Dim filetoread As Object
        Dim fs As Object

        Try
            Conexion = New SqlClient.SqlConnection(ConStr)
            Conexion.Open()
            Comando.Connection = Conexion
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The batch first loads the RFC from TEstaciones rows with NumEs > 0 into a variable,
            ' and then passes it to the naming function. The result comes back in the column
            ' Nombrearchivo.
            SQL2 = "Declare @RFC varchar(13) Select @RFC = RFC From TEstaciones Where NumEs > 0 Select dbo.NombreArchivoReporteMensualFE(@RFC, @AnoFE, @MesFE) as Nombrearchivo"
            Comando.CommandText = SQL2
            ' Both parameters stay on the command, so they also bind the Exec of ReporteMensualFE
            ' further down.
            Comando.Parameters.AddWithValue("@AnoFE", CInt(ddAnoFE.SelectedItem.Value))
            Comando.Parameters.AddWithValue("@MesFE", CInt(ddMesFE.SelectedItem.Value))
            Registro = Comando.ExecuteReader()
            Registro.Read()
            NombreArchivo = Registro.Item("Nombrearchivo")
            RutaArchivoTXT = "/garretec/temporales/" & NombreArchivo
            Registro.Close()
        Catch ex As Exception
            Conexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(ex.Message, SQL2))
        End Try

        ' The file is created before the procedure runs, under /garretec/temporales, which is
        ' where the download handler later reads it. The file object is late-bound, so its calls
        ' are resolved at run time.
        fs = CreateObject("Scripting.FileSystemObject")
        filetoread = fs.CreateTextFile(Server.MapPath(RutaArchivoTXT))

        Try
            ' Set DateFormat dmy is sent in the same batch, so it applies to how dates are read
            ' while this procedure runs.
            SQL2 = "Set DateFormat dmy Exec dbo.ReporteMensualFE @AnoFE, @MesFE"
            Comando.CommandText = SQL2
            Comando.ExecuteNonQuery()

        Catch ex As Exception
            filetoread.close()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(ex.Message, SQL2))
        End Try

        Try
            SQL2 = "Select * From TReporteMensualFE"
            Comando.CommandText = SQL2
            Registro = Comando.ExecuteReader()
            While Registro.Read()
                ' Each row's Datos column becomes exactly one line of the file, in the order the
                ' reader returns the rows.
                filetoread.writeLine(Registro("Datos"))
            End While
        Catch ex As Exception
            filetoread.close()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(ex.Message, SQL2))
        End Try

        filetoread.close()
        filetoread = Nothing
        fs = Nothing
        Registro = Nothing
        Conexion.Close()
        Conexion = Nothing

        ' Label text is kept in view state, so the path and name stored here are still available
        ' when the download button posts back.
        btnDescargarArchivo.Visible = True
        btnDescargarArchivo.Text = "DESCARGAR ARCHIVO DE " & ddMesFE.SelectedItem.Text & " " & ddAnoFE.SelectedItem.Value.ToString

        returnvalue = Server.MapPath("/garretec/temporales/" & NombreArchivo)
        NombreArchivoTXT = NombreArchivo
        lblArchivoTXT.Text = returnvalue
        lblArchivoTXT0.Text = NombreArchivoTXT

    End Sub

    ''' <summary>
    ''' Encrypts the given password with encriptar and looks for a user whose name contains "Varios"
    ''' and whose stored key matches. It returns True when a row is found. If no row is found,
    ''' reading Item throws and the Catch returns False. The assignment to SQL only forces that
    ''' read. The Finally closes the connection on either path.
    ''' </summary>
    Protected Function Validar2daContrasena(ByVal Contrasena2da As String) As Boolean
        Dim Conexion As SqlClient.SqlConnection = Nothing
        Dim Comando As New SqlClient.SqlCommand
        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim ConStr As String = CStr(Application("Conexion"))
        Try
            Conexion = New SqlClient.SqlConnection(ConStr)
            Conexion.Open()
            Comando.Connection = Conexion
        Catch
            Response.Redirect(Application("PaginaError") & _
                "?back=-1&err=0&ref=Base Datos: " & Application("BD") & _
                ", Servidor: " & Application("Servidor") & _
                "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            SQL = "Select NumUsuarioGARRETEC From TUsuariosGarretec Where Nombre like '%Varios%' and Clave = @Clave"
            Comando.CommandText = SQL
            Comando.Parameters.AddWithValue("@Clave", encriptar(Contrasena2da))
            Registro = Comando.ExecuteReader()
            Registro.Read()
            SQL = Registro.Item("NumUsuarioGARRETEC")
            Return True
        Catch
            Return False
        Finally
            Conexion.Close()
        End Try

    End Function

    ''' <summary>
    ''' Remembers this page so that BD.aspx can return here. The catalog chosen there is read into
    ''' Session("BD") by Page_Load on the next first load.
    ''' </summary>
    Private Sub LBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBD.Click
        Session("RegresarBD") = "/garretec/dispensarios/reporte_ventas.aspx"
        Response.Redirect("/garretec/BD.aspx")
    End Sub

    ''' <summary>
    ''' Sends the file built by GenerarReporteMensualFE as an attachment, using the path and name
    ''' kept in the two labels. Flush sends the headers first. Response.End then stops the page from
    ''' rendering, so only the file's bytes follow.
    ''' </summary>
    Protected Sub btnDescargarArchivo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDescargarArchivo.Click
        Dim FileName, RutaArchivoTXT As String

        RutaArchivoTXT = lblArchivoTXT.Text
        FileName = lblArchivoTXT0.Text

        Response.Clear()
        Response.ContentType = "application/octet-stream"
        Response.AddHeader("Content-Disposition", "attachment; filename=" & FileName)
        Response.Flush()
        Response.WriteFile(RutaArchivoTXT)
        Response.End()
    End Sub

End Class
