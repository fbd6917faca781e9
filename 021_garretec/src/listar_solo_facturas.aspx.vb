Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Class listar_solo_facturas
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs before Load and only calls the designer stub above, whose body is empty.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each request runs these steps in order: show a pending invoice popup, log in or require a
    ''' session user, require a default series, open one connection shared by the queries below,
    ''' build the option list, fill the series list and invoice grid on first load only, then handle
    ''' a reactivation request and close the connection.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The label's text is written out as raw script, so it is cleared on every request;
        ' otherwise a popup set earlier would open again after a postback.
        lblEjecutar.Text = ""

        If Not Page.IsPostBack Then
            ' Comparing with "" also treats a missing value as empty, because Visual Basic string
            ' comparison treats Nothing as "".
            If Request("NombreArchivoFacturaElectronica") <> "" Then
                Dim Archivo As String
                ' The value is trimmed and "%0d" is replaced by a space. Only the message branch
                ' uses this cleaned copy; the PDF branch reads the request value again.
                Archivo = Request("NombreArchivoFacturaElectronica").Trim.Replace("%0d", " ")
                ' A name that starts with "MENSAJE" is shown as text in the message popup instead
                ' of being opened as a file.
                If Left(Request("NombreArchivoFacturaElectronica"), 7) = "MENSAJE" Then
                    lblEjecutar.Text = "<script>window.open('/garretec/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & System.Web.HttpUtility.JavaScriptStringEncode(Archivo) & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                Else
                    lblEjecutar.Text = "<script>window.open('/FE-PDF/" + System.Web.HttpUtility.JavaScriptStringEncode(Request("CarpetaEnFE_PDF").Trim) + "/" + System.Web.HttpUtility.JavaScriptStringEncode(Request("NombreArchivoFacturaElectronica").Trim) + "','FacturaElectronica','" + Session("VentanaFE") + "');</script>"
                End If
            Else
                lblEjecutar.Text = ""
            End If
        End If

        Session("Action") = "/garretec/facturacion/listar_solo_facturas.aspx?algo=0"

        Dim oAccesoGarretec As AccesoGarretec
        ' When Bandera is "1", the credentials in the request are checked. The user number,
        ' nickname and station number are then stored in session for this and later requests.
        If Request("Bandera") = "1" Then
            oAccesoGarretec = New AccesoGarretec
            oAccesoGarretec.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = oAccesoGarretec.NumUsuarioGARRETEC
            Session("SobreNombre") = oAccesoGarretec.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A request with no numeric user number in session is sent to the login page.
        ' Response.Redirect ends the request here, so nothing below runs.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then Response.Redirect("/garretec/garretec.aspx?session=1")
        LUsuario.Text = Session("SobreNombre")

        Dim Connection As SqlConnection = Nothing
        Dim Command As SqlCommand = New SqlCommand
        Dim LookupReader As SqlDataReader = Nothing
        Dim Conexion As String = Application("Conexion")
        Dim Sql As String = ""
        Dim Ls As ListItem = New ListItem

        ' With no default series in NumSerie1, the user is sent to series selection. Regresar is
        ' set first so that page knows where to return.
        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/garretec/facturacion/listar_solo_facturas.aspx"
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If

        ' Connection and Command are reused by every query in this method until the connection is
        ' closed at the end.
        Try
            'Abrimos la conexion a la base de datos
            Connection = New SqlConnection(Conexion)
            Connection.Open()
            Command.Connection = Connection
        Catch
            ' Sql is still empty here, so the error page gets only the message and the server and
            ' database names.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        ' The station row must match both the client host name and the session station number. If
        ' no row matches, reading Item throws, and the catch leaves CNumEs unchanged.
        Try
            Sql = "Select NumEs From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"
            Command.CommandText = Sql
            Command.Parameters.Clear()
            Command.Parameters.AddWithValue("@NombreMaquina", "" & Request.ServerVariables("REMOTE_HOST"))
            Command.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            LookupReader = Command.ExecuteReader
            LookupReader.Read()
            CNumEs.Text = LookupReader.Item("NumEs")
            LookupReader.Close()
        Catch
            If LookupReader IsNot Nothing Then LookupReader.Close()
        End Try
        ' Cleared so the queries that follow start with no parameters.
        Command.Parameters.Clear()

        ' The option list is rebuilt on every request, postbacks included, because DoDataBind
        ' copies Combo's items into each grid row.
        Sql = "Select Opcion From TOpcionesAut Where 	NumUsuario = " & Session("Usuario_GARRETEC").ToString & " and Opcion Between 82 and 89 "
        Try
            Command.CommandText = Sql
            LookupReader = Command.ExecuteReader
            Combo.Items.Clear()
            ' The placeholder has value -1 so the client can tell that nothing was chosen.
            Ls = New ListItem("-Elige una Opcion-", -1)
            Combo.Items.Add(Ls)
            While LookupReader.Read
                ' Only option numbers 82, 83 and 89 become entries, and 82 is listed with value
                ' 81. Other numbers in the 82–89 range add nothing.
                Select Case LookupReader.Item("Opcion")
                    Case 82
                        Ls = New ListItem("Cancelar", 81)
                        Combo.Items.Add(Ls)
                    Case 83
                        Ls = New ListItem("ReImprimir", 83)
                        Combo.Items.Add(Ls)
                    Case 89
                        Ls = New ListItem("Consultar", 89)
                        Combo.Items.Add(Ls)
                End Select
            End While
            LookupReader.Close()
        Catch
            ' The shared connection is closed before the redirect because this method never
            ' reaches its own close.
            Connection.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        'Combo de Series
        If Not Page.IsPostBack Then
            Try
                ' Series for the current station. Descripcion is the series text followed by Str
                ' of its current number, and Str right-justifies that number.
                Sql = "Select NumSerie, Descripcion = Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumSerie > 0 and NumEs = @NumEs"
                Command.CommandText = Sql
                Command.Parameters.Clear()
                Command.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                LookupReader = Command.ExecuteReader
                ' The command has already run by this point, so its parameters can be cleared
                ' while the reader is still open.
                Command.Parameters.Clear()
                CNumSerie.DataTextField = "Descripcion"
                CNumSerie.DataValueField = "NumSerie"
                CNumSerie.DataSource = LookupReader
                CNumSerie.DataBind()
            Catch
            Finally
                ' The reader is closed even when binding fails.
                LookupReader.Close()
            End Try

            'Antiga Factura buscada
            If Request("FacturaInicial") <> "" Then
                Session("FacturaInicial") = Request("FacturaInicial")
                Session("FacturaFinal") = Request("FacturaFinal")
                Session("NumSerie") = Request("NumSerie")
            Else
                ' If no series was searched before, the default series from NumSerie1 is used.
                If Session("NumSerie") = "" Then Session("NumSerie") = Session("NumSerie1")
                Try
                    ' Reads the series counter. When no earlier range is in session, the range
                    ' becomes the eleven numbers below the counter; for example, NumFacturaSerie
                    ' 500 gives 489 to 499.
                    Sql = "Select NumFacturaSerie From TSeriesFact Where NumSerie = " & Val(Session("NumSerie"))
                    Command.CommandTimeout = Variables.TimeOutCommand
                    Command.CommandText = Sql
                    LookupReader = Command.ExecuteReader
                    LookupReader.Read()
                    If Session("FacturaInicial") = "" Then
                        Session("FacturaInicial") = (LookupReader.Item("NumFacturaSerie") - 11).ToString
                        Session("FacturaFinal") = (LookupReader.Item("NumFacturaSerie") - 1).ToString
                    End If
                Catch
                Finally
                    LookupReader.Close()
                End Try
            End If

            ' One row per invoice of the series within the range, newest Fecha_Real first, plus
            ' derived columns. ErrorFacturaElectronica is the latest GeneraCFD response for
            ' unverified invoices. VerificadaCCFD is 1 for cancelled invoices with no matching
            ' electronic record that has an empty certificate, chain and file name. Factura joins
            ' the series text and number with the electronic series and number. Adeudo is Monto
            ' minus MontoPagado. Val turns non-numeric session text into 0.
            Sql = "Select 	NumFactura, NumSerie, NumEmpresa, Concepto, Monto, Fecha_Emision, Cancelada,  " & _
                "TipoFactura, SerieElectronica, VerificadaCFD, " & _
                "ErrorFacturaElectronica = Case " & _
                "When VerificadaCFD = 1 then  '' " & _
                "Else " & _
                " (Select top 1 Respuesta From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'GeneraCFD' Order by Fecha desc) " & _
                "End, " & _
                "VerificadaCCFD = Case When Cancelada = 1 and (Select Count(*) From TFacturasElectronicas Where noCertificado = '' and " & _
                "CadenaOriginal = '' and NombreArchivo = '' and NumFacturaE = TFacturas.NumFacturaE and SerieE= TFacturas.SerieE) = 0 then 1 Else 0 End, " & _
                "Factura=(Select LTrim(Rtrim(Descripcion))+LTrim(RTrim(Str(TFacturas.NumFactura))) From TSeriesFact Where NumSerie = TFacturas.NumSerie)+ '-'+ LTrim(RTrim(SerieE)) + LTrim(RTrim(Str(NumFacturaE))), " & _
                "EnviadoPorCorreo=(Select Top 1 Estado From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'EnviarCFD' Order By Fecha Desc), " & _
                "Adeudo = Monto - MontoPagado, " & _
                "NombreArchivo = (Select Top 1 NombreArchivo From TFacturasElectronicas Where NumFacturaE = TFacturas.NumFacturaE and SerieE = TFacturas.SerieE  and LTrim(RTrim(NombreArchivo)) <> ''), " & _
                "Siglas=(Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa) " & _
                "From TFacturas " & _
                "Where NumSerie = " & Val(Session("NumSerie")) & " and NumFactura Between " & Val(Session("FacturaInicial")) & " and " & Val(Session("FacturaFinal")) & _
                " Order by Fecha_Real Desc"

            ' Stored so that paging, searches and reactivation rebind the same query.
            Session("Sql") = Sql
            ' Band True keeps the page index already stored in session.
            DoDataBind(Sql, True)

            CFacturaInicial.Text = Session("FacturaInicial")
            CFacturaFinal.Text = Session("FacturaFinal")
            ' If the stored series is not in the list, FindByValue gives Nothing, IndexOf returns
            ' -1, and no series is left selected.
            CNumSerie.SelectedIndex = CNumSerie.Items.IndexOf(CNumSerie.Items.FindByValue(Session("NumSerie")))

        End If

        ' Reached from the Reactivar link built in DoDataBind. CInt throws if NumFactura or
        ' NumSerie is missing or not numeric. This branch reuses the Command opened above.
        If Request("ReactivarTransaccion") = "1" Then
            Dim intNumFactura As Integer = CInt(Request("NumFactura"))
            Dim intNumSerie As Integer = CInt(Request("NumSerie"))
            Dim intNumTransaccion As Integer

            Dim oFacturas As factFacturas
            Dim vResp As String
            Dim oRespuesta As factFacturas.RespuestaTransaccion
            Dim sMyInvoice As String

            'obtener la Ultima transaccion de Generacion por si, hubo varios Intentos y solo mandar actualizar a estado si
            'la transaccion no esta en EstadoInactivaInterna
            Sql = "Select top 1 NumTransaccion From TTransaccionesFacturaElectronica Where NumFactura = " & intNumFactura.ToString _
             & " and  NumSerie = " & intNumSerie.ToString _
             & " and  Operacion = 'GeneraCFD'" & " and  Estado <> 8" _
             & " and  TipoComprobante = 'I'"

            ' Picks a GeneraCFD transaction of type 'I' for this invoice whose Estado is not 8.
            Command.CommandTimeout = Variables.TimeOutCommand
            Command.CommandText = Sql
            LookupReader = Command.ExecuteReader
            If LookupReader.Read Then
                intNumTransaccion = LookupReader.Item("NumTransaccion")

                oFacturas = New factFacturas
                ' Any reply starting with "OK" counts as success. Any other reply is shown after
                ' the fixed failure text.
                vResp = oFacturas.ReactivarTransaccion(intNumTransaccion, Application("Conexion"))
                If Left(vResp, 2) = "OK" Then
                    ' Waits for the transaction's result, passing the current time as the starting
                    ' point.
                    oRespuesta = oFacturas.EsperarRespuesta(intNumTransaccion, Now(), Conexion)
                    If Not oRespuesta.HuboError Then
                        ' The PDF folder is the four-digit year followed by the month padded to
                        ' two digits, so month 3 becomes "03".
                        sMyInvoice = oRespuesta.FechaFactura.Year.ToString + oRespuesta.FechaFactura.Month.ToString.PadLeft(2, "0"c)
                        If Left(oRespuesta.Respuesta, 7) = "MENSAJE" Then
                            lblEjecutar.Text = "<script>window.open('/garretec/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & oRespuesta.Respuesta & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                        Else
                            lblEjecutar.Text = "<script>window.open('/FE-PDF/" + sMyInvoice + "/" + oRespuesta.NombreArchivo.Trim + ".pdf','FacturaElectronica','" + Session("VentanaFE") + "');</script>"
                        End If
                        ' Rebinds with the stored query so the grid shows the invoice's new state
                        ' on the same page.
                        DoDataBind(Session("Sql"), True)
                    Else
                        lblMensaje.Text = oRespuesta.Respuesta
                    End If
                Else
                    lblMensaje.Text = "NO SE PUDO REACTIVAR LA TRANSACCION<br />" & vResp
                End If
                ' factFacturas keeps a connection of its own, which is closed here apart from the
                ' page's connection.
                oFacturas.objConn.Close()
                oFacturas = Nothing

            End If

        End If

        ' Reached only on the normal path; every redirect above ends the request before this line.
        Connection.Close()
        Connection = Nothing
    End Sub

    ''' <summary>
    ''' Fills the grid from Sql over a separate connection, then restyles each row of the current
    ''' page by cell position and attaches the action list. Band False always restarts at the first
    ''' page.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String, ByVal Band As Boolean)
        ' A missing or non-numeric stored index also resets to page 0, and that value is then kept
        ' in session.
        If Not IsNumeric(Session("CurrentPageIndex")) Or Not Band Then Session("CurrentPageIndex") = 0
        DatosFacturas.CurrentPageIndex() = Session("CurrentPageIndex")

        Dim Connection As SqlConnection = Nothing
        Dim i, z As Integer
        Dim Ls As ListItem
        Dim dsPageData As DataSet
        Dim Conexion As String = Application("Conexion")
        Dim sMyInvoice As String
        Dim Factura As String

        'Nueva conexión
        Ls = New ListItem

        Try
            'Abrimos la conexion a la base de datos
            Connection = New SqlConnection(Conexion)
            Connection.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Dim Adaptador As New SqlDataAdapter(Sql, Connection)
            dsPageData = New DataSet()
            Adaptador.Fill(dsPageData, "TFacturas")

            DatosFacturas.DataSource = dsPageData.Tables("TFacturas").DefaultView
            ' If the stored page is past the last page of the new result, binding throws. The
            ' retry then starts from page 0 and stores that.
            Try
                DatosFacturas.DataBind()
            Catch
                DatosFacturas.CurrentPageIndex = 0
                Session("CurrentPageIndex") = 0
                DatosFacturas.DataBind()
            End Try

            ' Items holds only the rows of the page being shown, so only those rows are decorated.
            For i = 0 To DatosFacturas.Items.Count - 1
                ' The grid renders an empty value as "&nbsp;", so both forms count as blank. A PDF
                ' link appears only for a non-blank cell 15 with cell 9 equal to "0". The link's
                ' folder comes from the date in cell 18, in the same year-and-month form used for
                ' reactivation.
                If DatosFacturas.Items(i).Cells(15).Text.Trim <> "" And DatosFacturas.Items(i).Cells(15).Text.Trim <> "&nbsp;" And DatosFacturas.Items(i).Cells(9).Text = "0" Then
                    sMyInvoice = CDate(DatosFacturas.Items(i).Cells(18).Text).Year.ToString + CDate(DatosFacturas.Items(i).Cells(18).Text).Month.ToString.PadLeft(2, "0"c)
                    DatosFacturas.Items(i).Cells(7).Text = "<a href='#' onclick='VerFactura(""" & DatosFacturas.Items(i).Cells(15).Text.Trim & """,""" & sMyInvoice & """);'>PDF</a>"
                Else
                    DatosFacturas.Items(i).Cells(7).Text = ""
                End If
                ' Any row whose cell 9 is not "0" is painted red with white text.
                If DatosFacturas.Items(i).Cells(9).Text <> "0" Then
                    DatosFacturas.Items(i).BackColor = System.Drawing.Color.Red
                    DatosFacturas.Items(i).ForeColor = System.Drawing.Color.White
                End If
                ' Any cell 5 text other than "$0.00" is shown in red.
                If DatosFacturas.Items(i).Cells(5).Text <> "$0.00" Then
                    DatosFacturas.Items(i).Cells(5).ForeColor = System.Drawing.Color.Red
                End If

                ' This runs only when cell 12 is "1", and later checks override earlier ones.
                ' Cells 13 and 14 give the colour of cell 2: 13=1 and 14≠1 gives LightSteelBlue;
                ' both ≠1 gives Pink; both =1 gives Purple; 13≠1 and 14=1 gives Red.
                If DatosFacturas.Items(i).Cells(12).Text = "1" Then
                    DatosFacturas.Items(i).Cells(2).BackColor = System.Drawing.Color.LightSteelBlue
                    If DatosFacturas.Items(i).Cells(13).Text <> "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = System.Drawing.Color.Pink 'FFC0CB
                    End If
                    If DatosFacturas.Items(i).Cells(14).Text = "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = System.Drawing.Color.Purple
                    End If
                    If DatosFacturas.Items(i).Cells(13).Text <> "1" And DatosFacturas.Items(i).Cells(14).Text = "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = System.Drawing.Color.Red
                    End If
                End If

                'CORREO ENVIADO
                If DatosFacturas.Items(i).Cells(16).Text = "2" Then
                    ' Cell 16 "2" shows a green envelope, an empty cell shows nothing, and any
                    ' other value shows a red envelope.
                    CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = "<img src='/garretec/design/SobreVerde.gif' />"
                Else
                    If DatosFacturas.Items(i).Cells(16).Text.Trim = "&nbsp;" Then
                        CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = ""
                    Else
                        CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = "<img src='/garretec/design/SobreRojo.gif' />"
                    End If
                End If

                ' Text in cell 17 is added under cell 4 in small red type. After it comes a
                ' Reactivar link that carries cells 0 and 1 as NumFactura and NumSerie, which the
                ' reactivation branch in Page_Load reads.
                If DatosFacturas.Items(i).Cells(17).Text.Replace("&nbsp;", " ").Trim() <> "" Then
                    DatosFacturas.Items(i).Cells(4).Text = DatosFacturas.Items(i).Cells(4).Text.Trim & "<br><font color='Red' size='1px'>" _
                         & DatosFacturas.Items(i).Cells(17).Text.Trim _
                         & " <a href='/garretec/facturacion/listar_solo_facturas.aspx?ReactivarTransaccion=1&NumFactura=" _
                         & DatosFacturas.Items(i).Cells(0).Text & "&NumSerie=" & DatosFacturas.Items(i).Cells(1).Text & "'>Reactivar</a></font> "

                End If

            Next

        Catch
            ' Any failure while filling or decorating the grid goes to the error page. The Finally
            ' block still closes this method's connection.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Connection.Close()
        End Try

        'Poner el combo en cada renglon
        For i = 0 To DatosFacturas.Items.Count - 1
            ' Combo must already be filled when this runs. On a paging postback, Page_Load
            ' rebuilds Combo before the event handler calls this method.
            For z = 0 To Combo.Items.Count - 1
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Combo.Items(z))
            Next
            Factura = CType(DatosFacturas.Items(i).FindControl("lblFactura"), Label).Text
            ' The client script combo() gets cells 0, 1 and 10, a literal 2, the row's quoted
            ' lblFactura text, cell 11, the current page index and the station number CNumEs set
            ' in Page_Load.
            CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Attributes("onchange") = "combo(this," & DatosFacturas.Items(i).Cells(0).Text & "," & DatosFacturas.Items(i).Cells(1).Text & "," & DatosFacturas.Items(i).Cells(10).Text & ",2,'" & Factura & "'," & DatosFacturas.Items(i).Cells(11).Text & "," & DatosFacturas.CurrentPageIndex.ToString & "," & CNumEs.Text & " );"
            ' Rows whose cell 9 is not "0" lose the copied options and get only the placeholder
            ' and Consultar. Other rows with cell 12 equal to "1" also get "Enviar por Email" with
            ' value 91.
            If DatosFacturas.Items(i).Cells(9).Text <> "0" Then
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Clear()
                Ls = New ListItem("-Elige una Opcion-", -1)
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Ls)
                Ls = New ListItem("Consultar", 89)
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Ls)
            Else
                If DatosFacturas.Items(i).Cells(12).Text = "1" Then
                    Ls = New ListItem("Enviar por Email", 91)
                    CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Ls)
                End If
            End If
        Next
    End Sub

    Private Sub DatosFacturas_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosFacturas.PageIndexChanged
        ' The new index is stored first because DoDataBind reads the page from session.
        Session("CurrentPageIndex") = e.NewPageIndex
        DoDataBind(Session("Sql"), True)
    End Sub

    Private Sub DatosFacturas_DeleteCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosFacturas.DeleteCommand
        ' The two values are compared as text. Cell text that sorts after "0", such as "1" or
        ' "10", redirects to the company's invoice list using cell 11, while "0" or empty text
        ' does not.
        If e.Item.Cells(0).Text > "0" Then 'Es una factura de timbrado libre
            Response.Redirect("/garretec/facturacion/listar_facturas.aspx?NumEmpresa=" & e.Item.Cells(11).Text)

        End If
    End Sub

    ''' <summary>
    ''' Saves the typed range and the chosen series in session so later loads and paging reuse them.
    ''' It then runs the same query as the first page load, restarting from the stored page.
    ''' </summary>
    Private Sub BtnBuscarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarFactura.Click
        Dim sql As String = ""

        'Antiga Factura buscada
        Session("FacturaInicial") = CFacturaInicial.Text
        Session("FacturaFinal") = CFacturaFinal.Text
        Session("NumSerie") = CNumSerie.SelectedItem.Value

        sql = "Select 	NumFactura, NumSerie, NumEmpresa, Concepto, Monto, Fecha_Emision, Cancelada,  " & _
        "TipoFactura, SerieElectronica, VerificadaCFD, " & _
        "ErrorFacturaElectronica = Case " & _
        "When VerificadaCFD = 1 then  '' " & _
        "Else " & _
        " (Select top 1 Respuesta From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'GeneraCFD' Order by Fecha desc) " & _
        "End, " & _
        "VerificadaCCFD = Case When Cancelada = 1 and (Select Count(*) From TFacturasElectronicas Where noCertificado = '' and " & _
        "CadenaOriginal = '' and NombreArchivo = '' and NumFacturaE = TFacturas.NumFacturaE and SerieE= TFacturas.SerieE) = 0 then 1 Else 0 End, " & _
        "Factura=(Select LTrim(Rtrim(Descripcion))+LTrim(RTrim(Str(TFacturas.NumFactura))) From TSeriesFact Where NumSerie = TFacturas.NumSerie)+ '-'+ LTrim(RTrim(SerieE)) + LTrim(RTrim(Str(NumFacturaE))), " & _
        "EnviadoPorCorreo=(Select Top 1 Estado From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'EnviarCFD' Order By Fecha Desc), " & _
        "Adeudo = Monto - MontoPagado, " & _
        "NombreArchivo = (Select Top 1 NombreArchivo From TFacturasElectronicas Where NumFacturaE = TFacturas.NumFacturaE and SerieE = TFacturas.SerieE  and LTrim(RTrim(NombreArchivo)) <> ''), " & _
        "Siglas=(Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa) " & _
        "From TFacturas " & _
        "Where NumSerie = " & Val(Session("NumSerie")) & " and NumFactura Between " & Val(Session("FacturaInicial")) & " and " & Val(Session("FacturaFinal")) & _
        " Order by Fecha_Real Desc"

        Session("Sql") = sql
        DoDataBind(sql, True)
    End Sub

    ''' <summary>
    ''' Leaves this page for the company-based invoice search.
    ''' </summary>
    Protected Sub BtnBuscarPorEmpresa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBuscarPorEmpresa.Click
        Response.Redirect("/garretec/facturacion/listar_empresas_mantenimiento_facturas.aspx")
    End Sub
End Class
