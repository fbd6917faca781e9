' Lists one company's invoices in a paged grid and gives each row a dropdown of actions the user
' is allowed to take. Page_Load may first emit a script that opens a message or PDF window, then
' sets up the user in session, and then runs its queries over one shared connection: the
' workstation, the authorized options (collected into the Combo template), the company, the
' invoice list and the series. The invoice query text is kept in Session("Sql"), so that
' DoDataBind can re-run it on paging, decorate rows by column position and copy Combo's options
' into each row. The search button rebuilds that query from the folio range and the series, and
' starts again at page one.
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports garretec.AccesoGarretec

Public Class listar_facturas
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
    ''' Runs on every request, but the script, company, invoice and series steps run only on the
    ''' first GET; postbacks repeat only the session check, the workstation lookup and the options
    ''' query.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '--------- Aquí inician las rutinas para generar la factura electronica
        lblEjecutar.Text = ""
        ' The label is blanked just above, so a postback never reopens the window; the script is
        ' emitted only when the page is first requested with a file name.
        If Not Page.IsPostBack Then
            If Request("NombreArchivoFacturaElectronica") <> "" Then
                ' sTexto is used only by the message branch; trimming and turning "%0d" into a
                ' space keep the message on one line inside the script.
                Dim sTexto As String = Request("NombreArchivoFacturaElectronica").Trim.Replace("%0d", " ")
                ' The raw parameter is tested, not sTexto, so a value beginning with "MENSAJE"
                ' opens the messages window, and any other value is treated as a PDF file name.
                If Left(Request("NombreArchivoFacturaElectronica"), 7) = "MENSAJE" Then
                    lblEjecutar.Text = "<script>window.open('/garretec/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & System.Web.HttpUtility.JavaScriptStringEncode(sTexto) & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                Else
                    ' Opens the file under the CarpetaEnFE_PDF folder; the window features come
                    ' from Session("VentanaFE"), which must be set before this page builds the
                    ' script.
                    lblEjecutar.Text = "<script>window.open('/FE-PDF/" + System.Web.HttpUtility.JavaScriptStringEncode(Request("CarpetaEnFE_PDF").Trim) + "/" + System.Web.HttpUtility.JavaScriptStringEncode(Request("NombreArchivoFacturaElectronica").Trim) + "','FacturaElectronica','" + Session("VentanaFE") + "');</script>"
                End If

            Else
                lblEjecutar.Text = ""
            End If
        End If

        Session("Action") = "/garretec/facturacion/listar_facturas.aspx?algo=0"

        '--------- Aquí terminan las rutinas para generar la factura electronica

        If Request("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        ' Every request that leaves no numeric user in session is redirected to the login page,
        ' and nothing below runs for it.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            'Union al Usuario
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")

        Dim CnxBD As SqlConnection = Nothing
        ' One command object serves every query in Page_Load, so each query clears the parameters
        ' of the previous one before it runs.
        Dim CmmBD As New SqlCommand
        Dim DtrBD As SqlDataReader = Nothing
        Dim Cnx As String = Application("Conexion")
        Dim Sql As String = ""
        Dim ItemCombo As ListItem = New ListItem

        Try
            ' The connection stays open for all the queries below and is closed at the end, or
            ' just before each redirect to the error page.
            CnxBD = New SqlConnection(Cnx)
            CnxBD.Open()
            CmmBD.Connection = CnxBD

        Catch
            'si no puede conectar
            'Enviar a Pagina de Error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))

        End Try

        'Consultar el Numero de la Estacion de Trabajo ---------------------------------
        Try
            ' The workstation must match both the client's host name and the NumEs in session;
            ' CNumEs.Text then feeds the series query and each row's onchange script.
            Sql = "Select NumEs From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"
            CmmBD.CommandText = Sql
            CmmBD.Parameters.Clear()
            CmmBD.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables.Item("REMOTE_HOST"))
            CmmBD.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            ' When no workstation matches the client host name and NumEs, Read returns False and
            ' the field access throws. The catch closes the reader and leaves CNumEs blank.
            DtrBD = CmmBD.ExecuteReader()
            DtrBD.Read()
            CNumEs.Text = DtrBD("NumEs")

            DtrBD.Close()
        Catch
            'Sin datos
            If DtrBD IsNot Nothing Then DtrBD.Close()
        End Try
        'Fin estacion --------------------------------------------------------------------

        'Consultar Datos de Opciones Autorizadas ---------------------------------
        Sql = "Select Opcion From TOpcionesAut Where 	NumUsuario = " & Session("Usuario_GARRETEC").ToString & " and Opcion Between 82 and 89 "
        ' Only options 82, 83 and 89 add an entry; other values between 82 and 89 are read and
        ' ignored. The Cancelar entry carries the value 81 although option 82 grants it.
        Try
            CmmBD.CommandText = Sql
            CmmBD.Parameters.Clear()
            DtrBD = CmmBD.ExecuteReader
            Combo.Items.Clear()
            ' The placeholder with value -1 is always first, so a user with no authorized options
            ' still gets a one-item list in every row.
            ItemCombo = New ListItem("-Elige una Opcion-", -1)
            Combo.Items.Add(ItemCombo)
            Do While DtrBD.Read
                Select Case DtrBD("Opcion")
                    Case 82
                        ItemCombo = New ListItem("Cancelar", 81)
                        Combo.Items.Add(ItemCombo)
                    Case 83
                        ItemCombo = New ListItem("ReImprimir", 83)
                        Combo.Items.Add(ItemCombo)
                    Case 89
                        ItemCombo = New ListItem("Consultar", 89)
                        Combo.Items.Add(ItemCombo)
                End Select
            Loop
            DtrBD.Close()
        Catch
            CnxBD.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        '*******************************************************************************************************************
        'Consultar Datos de la Empresa **************************************************************************************
        '*******************************************************************************************************************

        If Not Page.IsPostBack Then
            'Mostrar Datos de la Empresa
            Sql = "Select NumEmpresa, RazonSocial, Siglas, RFC From TEmpresas Where NumEmpresa = @NumEmpresa"
            CmmBD.CommandText = Sql
            CmmBD.Parameters.Clear()
            ' A NumEmpresa that matches no company makes Read return False, and the field access
            ' throws, which ends in the error page with err=160.
            CmmBD.Parameters.AddWithValue("@NumEmpresa", Request("NumEmpresa"))
            Try
                DtrBD = CmmBD.ExecuteReader()
                DtrBD.Read()
                CNumEmpresa.Text = DtrBD("NumEmpresa")
                CRazonSocial.Text = DtrBD("RazonSocial")
                CSiglas.Text = DtrBD("Siglas")
                CRFC.Text = DtrBD("RFC")
            Catch
                'Sin datos en las tablas consultadas
                CnxBD.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=160&ref=" + Request("NumEmpresa") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                DtrBD.Close()
            End Try
            '---------------------------------------------------------------------------------
            '---------------------------------------------------------------------------------
            'Mostrar Datos de la Factura
            Sql = "Select 	NumFactura, NumSerie, Concepto, Monto, Fecha_Emision, Cancelada,  TipoFactura, SerieElectronica, VerificadaCFD, " & _
                    "ErrorFacturaElectronica = Case When VerificadaCFD = 1 then  '' Else " & _
                                                    " (Select top 1 Respuesta From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'GeneraCFD' Order by Fecha desc) End, " & _
                    "VerificadaCCFD = Case When Cancelada = 1 and (Select Count(*) From TFacturasElectronicas Where noCertificado = '' and CadenaOriginal = '' and NombreArchivo = '' and NumFacturaE = TFacturas.NumFacturaE and SerieE= TFacturas.SerieE) = 0 then 1 Else 0 End, " & _
                    "Factura=(Select LTrim(Rtrim(Descripcion))+LTrim(RTrim(Str(TFacturas.NumFactura))) From TSeriesFact Where NumSerie = TFacturas.NumSerie)+ '-'+ LTrim(RTrim(SerieE)) + LTrim(RTrim(Str(NumFacturaE))), " & _
                    "EnviadoPorCorreo=(Select Top 1 Estado From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'EnviarCFD' Order By Fecha Desc), " & _
                    "Adeudo = Monto - MontoPagado, " & _
                    "NombreArchivo = (Select Top 1 NombreArchivo From TFacturasElectronicas Where NumFacturaE = TFacturas.NumFacturaE and SerieE = TFacturas.SerieE and LTrim(RTrim(NombreArchivo)) <> '') " & _
                    "From TFacturas Where NumEmpresa = " & ValorNumerico(Request("NumEmpresa"))

            ' The range from an earlier search is applied only when a numeric start folio was
            ' stored; the boxes show it until the series lookup below overwrites them.
            If IsNumeric(Session("FacturaInicial")) Then
                ' Both values go through ValorNumerico.
                Sql &= " and NumFactura Between " & ValorNumerico(Session("FacturaInicial").ToString) & " and " & ValorNumerico(Session("FacturaFinal").ToString)
                CFacturaInicial.Text = Session("FacturaInicial")
                CFacturaFinal.Text = Session("FacturaFinal")
            End If
            Sql &= " Order by Fecha_Real Desc"
            ' Stored so that page changes re-run exactly this query without rebuilding it.
            Session("Sql") = Sql
            ' Band is True, so a stored page index survives a return to the page; DoDataBind falls
            ' back to page 0 if that index no longer exists.
            DoDataBind(Sql, True)

            'Combo Series
            Try
                ' Each item's text is the series description followed by its folio counter as
                ' formatted by SQL Str, and its value is NumSerie. Only series of this workstation
                ' are listed.
                Sql = "Select NumSerie, Descripcion = Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumSerie > 0 and NumEs = " & CNumEs.Text
                CmmBD.CommandText = Sql
                CmmBD.Parameters.Clear()
                DtrBD = CmmBD.ExecuteReader()
                CNumSerie.DataTextField = "Descripcion"
                CNumSerie.DataValueField = "NumSerie"
                CNumSerie.DataSource = DtrBD
                CNumSerie.DataBind()
            Catch
                'Sin datos en las tablas consultadas
            Finally
                DtrBD.Close()
            End Try

            'Buscar la Serie y Folio de las Facturas
            Try
                ' Finds the default series assigned to this workstation through its NumSerie1
                ' column.
                Sql = "Select NumSerie, NumFacturaSerie From TSeriesFact Where NumSerie in (" & _
                       "Select NumSerie1 From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs)"
                CmmBD.CommandText = Sql
                CmmBD.Parameters.Clear()
                CmmBD.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables.Item("REMOTE_HOST"))
                CmmBD.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                DtrBD = CmmBD.ExecuteReader()
                DtrBD.Read()
                ' If the workstation's series is not in the list, FindByValue gives Nothing,
                ' IndexOf gives -1, and no item ends up selected.
                CNumSerie.SelectedIndex = CNumSerie.Items.IndexOf(CNumSerie.Items.FindByValue(DtrBD("NumSerie")))
                ' Both boxes get the folio before the series counter; for example, a counter of
                ' 120 puts 119 in both, so a search with the defaults returns that single folio.
                CFacturaInicial.Text = DtrBD("NumFacturaSerie") - 1
                CFacturaFinal.Text = CFacturaInicial.Text
            Catch
                CnxBD.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                DtrBD.Close()
            End Try

        End If

        ' Closes the shared connection; DoDataBind opens and closes its own.
        CnxBD.Close()

    End Sub

    ''' <summary>
    ''' Turns request or text-box input into text that can be placed in SQL. A numeric value is
    ''' written in invariant round-trip form, so "12" gives "12" and the decimal separator is always
    ''' a dot; anything else gives "NULL".
    ''' </summary>
    Private Function ValorNumerico(ByVal Valor As String) As String
        If IsNumeric(Valor) Then
            Return CDbl(Valor).ToString("R", Globalization.CultureInfo.InvariantCulture)
        End If
        ' A comparison with NULL is never true, so a non-numeric filter returns no rows instead of
        ' failing.
        Return "NULL"
    End Function

    ''' <summary>
    ''' Binds the grid from a query text, colors and links its rows, and then builds each row's
    ''' option dropdown. Band False, or a stored index that is not numeric, starts at page 0.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String, ByVal Band As Boolean)
        If Not IsNumeric(Session("CurrentPageIndex")) Or Not Band Then
            Session("CurrentPageIndex") = 0
        End If
        DatosFacturas.CurrentPageIndex = Session("CurrentPageIndex")


        Dim CnxBD As SqlConnection = Nothing
        Dim Cnx As String = Application("Conexion")
        Dim Combo2 As ListItem = New ListItem
        Dim i, x As Integer
        Try
            ' A separate connection from Page_Load's, closed in the Finally below.
            CnxBD = New SqlConnection(Cnx)
            CnxBD.Open()
        Catch
            'si no puede conectar
            'Enviar a Pagina de Error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))

        End Try

        Dim Texto As String
        Dim Llave As String


        Try
            Dim DtATFacturas As New SqlDataAdapter(Sql, CnxBD)
            Dim DtSFacturas As New DataSet()
            DtATFacturas.Fill(DtSFacturas, "TFacturas")
            DatosFacturas.DataSource = DtSFacturas.Tables("TFacturas").DefaultView

            ' A stored page index past the last page of a smaller result makes the grid's DataBind
            ' throw, so it binds again at page 0 and stores that index.
            Try
                DatosFacturas.DataBind()
            Catch
                DatosFacturas.CurrentPageIndex = 0
                Session("CurrentPageIndex") = 0
                DatosFacturas.DataBind()
            End Try

            ' Every check reads cells by column position: 13 file name, 8 debt, 16 date, 6 PDF
            ' link, 4 amount, 10 to 12 flags, 14 email state. Reordering the grid columns changes
            ' what each test reads.
            For i = 0 To DatosFacturas.Items.Count - 1

                ' Empty or NULL cells render as "&nbsp;" in a DataGrid, so both blank forms are
                ' tested. The PDF link appears only when a file name is present and the debt cell
                ' reads exactly "0".
                If DatosFacturas.Items(i).Cells(13).Text.Trim <> "" And DatosFacturas.Items(i).Cells(13).Text.Trim <> "&nbsp;" And DatosFacturas.Items(i).Cells(8).Text = "0" Then
                    ' The cell text becomes a date by implicit conversion; Llave is the year
                    ' followed by the two-digit month, so month 3 adds "03".
                    Dim Fecha As Date = DatosFacturas.Items(i).Cells(16).Text
                    Llave = Fecha.Year.ToString & Fecha.Month.ToString.PadLeft(2, "0")
                    ' The file name and Llave go to the client-side VerFactura, which receives
                    ' them as two string arguments.
                    DatosFacturas.Items(i).Cells(6).Text = "<a href='#' onclick='VerFactura(""" & DatosFacturas.Items(i).Cells(13).Text.Trim & """,""" & Llave & """);'>PDF</a>"
                Else
                    DatosFacturas.Items(i).Cells(6).Text = ""
                End If

                'Pintar Cajitas con Adeudo
                '----------------------------
                If DatosFacturas.Items(i).Cells(8).Text <> "0" Then
                    ' Any debt text other than exactly "0" colors the whole row, including a zero
                    ' written in another format.
                    DatosFacturas.Items(i).BackColor = Color.Red
                    DatosFacturas.Items(i).ForeColor = Color.White
                End If

                'Poner en Rojo el Monto de la Factura
                If DatosFacturas.Items(i).Cells(4).Text <> "$0.00" Then
                    DatosFacturas.Items(i).Cells(4).ForeColor = Color.Red
                End If

                'Pintar Serie de Ventanilla
                If DatosFacturas.Items(i).Cells(10).Text = "1" Then
                    ' Later assignments win. With cell 11 "1" and cell 12 "0" the cell is light
                    ' steel blue; with "0" and "0" it is pink; with "1" and "1" it is purple; with
                    ' "0" and "1" it is red.
                    DatosFacturas.Items(i).Cells(2).BackColor = Color.LightSteelBlue
                    If DatosFacturas.Items(i).Cells(11).Text <> "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = Color.Pink
                    End If
                    If DatosFacturas.Items(i).Cells(12).Text = "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = Color.Purple
                    End If

                    If DatosFacturas.Items(i).Cells(11).Text <> "1" And DatosFacturas.Items(i).Cells(12).Text = "1" Then
                        DatosFacturas.Items(i).Cells(2).BackColor = Color.Red
                    End If
                End If

                'Indicar si Fue enviado por Correo
                If DatosFacturas.Items(i).Cells(14).Text = "2" Then
                    CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = "<img src='/garretec/design/SobreVerde.gif' />"
                ElseIf DatosFacturas.Items(i).Cells(14).Text.Trim = "&nbsp;" Then
                    CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = ""
                Else
                    CType(DatosFacturas.Items(i).FindControl("lblCorreoEnviado"), Label).Text = "<img src='/garretec/design/SobreRojo.gif' />"
                End If

            Next i
        Catch
            ' Any failure while filling or decorating sends the user to the error page; the
            ' Finally still closes the connection.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            CnxBD.Close()
        End Try

        'Asignar las Opciones
        For i = 0 To DatosFacturas.Items.Count - 1
            For x = 0 To Combo.Items.Count - 1
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Combo.Items(x))
            Next
            ' The invoice label's text goes into the onchange call together with the values of
            ' cells 0, 1 and 9, a fixed 1, the company, the current page and the workstation.
            Texto = CType(DatosFacturas.Items(i).FindControl("lblFactura"), Label).Text
            'Combo String
            CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Attributes("onchange") = "combo(this," & DatosFacturas.Items(i).Cells(0).Text & "," & DatosFacturas.Items(i).Cells(1).Text & "," & DatosFacturas.Items(i).Cells(9).Text & ",1,'" & Texto & "'," & CNumEmpresa.Text & "," & DatosFacturas.CurrentPageIndex.ToString & "," & CNumEs.Text & " );"

            ' A row with debt loses the copied options and offers only the placeholder and
            ' Consultar.
            If DatosFacturas.Items(i).Cells(8).Text <> "0" Then

                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Clear()

                Combo2 = New ListItem("-Elige una Opcion-", -1)
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Combo2)

                Combo2 = New ListItem("Consultar", 89)
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Combo2)
            ElseIf DatosFacturas.Items(i).Cells(10).Text = "1" Then
                Combo2 = New ListItem("Enviar por Email", 91)
                CType(DatosFacturas.Items(i).FindControl("COpcion"), DropDownList).Items.Add(Combo2)
            End If


        Next i

    End Sub

    Private Sub DatosFacturas_PageIndexChanged(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosFacturas.PageIndexChanged
        ' Stores the new index before rebinding, so that DoDataBind with Band True shows that
        ' page.
        Session("CurrentPageIndex") = e.NewPageIndex
        'Buscar
        'Sql Para Buscar
        Dim Sql As String = Session("Sql")
        DoDataBind(Sql, True)
    End Sub

    ''' <summary>
    ''' Builds the filter from the folio boxes and the selected series; a non-numeric box becomes
    ''' NULL through ValorNumerico, and the search then shows no rows.
    ''' </summary>
    Private Sub BtnBuscarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarFactura.Click
        Dim Sql As String = ""
        Sql = "Select 	NumFactura, NumSerie, Concepto, Monto, Fecha_Emision, Cancelada,  TipoFactura, SerieElectronica, VerificadaCFD, " & _
                "ErrorFacturaElectronica = Case When VerificadaCFD = 1 then  '' Else " & _
                                                " (Select top 1 Respuesta From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'GeneraCFD' Order by Fecha desc) End, " & _
                "VerificadaCCFD = Case When Cancelada = 1 and (Select Count(*) From TFacturasElectronicas Where noCertificado = '' and CadenaOriginal = '' and NombreArchivo = '' and NumFacturaE = TFacturas.NumFacturaE and SerieE= TFacturas.SerieE) = 0 then 1 Else 0 End, " & _
                "Factura=(Select LTrim(Rtrim(Descripcion))+LTrim(RTrim(Str(TFacturas.NumFactura))) From TSeriesFact Where NumSerie = TFacturas.NumSerie)+ '-'+ LTrim(RTrim(SerieE)) + LTrim(RTrim(Str(NumFacturaE))), " & _
                "EnviadoPorCorreo=(Select Top 1 Estado From TTransaccionesFacturaElectronica Where NumFactura = TFacturas.NumFactura and NumSerie = TFacturas.NumSerie and Operacion = 'EnviarCFD' Order By Fecha Desc), " & _
                "Adeudo = Monto - MontoPagado, " & _
                "NombreArchivo = (Select Top 1 NombreArchivo From TFacturasElectronicas Where NumFacturaE = TFacturas.NumFacturaE and SerieE = TFacturas.SerieE and LTrim(RTrim(NombreArchivo)) <> '') " & _
                "From TFacturas Where NumEmpresa = " & ValorNumerico(Request("NumEmpresa")) & " and NumFactura Between " & ValorNumerico(CFacturaInicial.Text) & " and " & ValorNumerico(CFacturaFinal.Text) & _
                " and NumSerie = " & ValorNumerico(CNumSerie.SelectedItem.Value) & " Order by Fecha_Real Desc"

        ' Saved so that a later first load of the page reapplies this range, and so that paging
        ' re-runs this query.
        Session("FacturaInicial") = CFacturaInicial.Text
        Session("FacturaFinal") = CFacturaFinal.Text
        Session("Sql") = Sql

        DatosFacturas.CurrentPageIndex = 0
        ' Band False makes DoDataBind reset the stored page index to 0, which matches the index
        ' set just above.
        DoDataBind(Sql, False)
    End Sub

End Class
