Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Mail
Imports System.Data.SqlClient
Imports Controls

Public Class alta_poscarga
    Inherits System.Web.UI.Page

    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents CNumUsuario As System.Web.UI.WebControls.TextBox
    Protected WithEvents CNumEs As System.Web.UI.WebControls.TextBox
    Protected WithEvents CNumDispensario As System.Web.UI.WebControls.TextBox
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents CNumPosCarga As System.Web.UI.WebControls.TextBox
    Protected WithEvents VNumPosCarga As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RENumPosCarga As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CNumLadoDisp As System.Web.UI.WebControls.TextBox
    Protected WithEvents VNumLadoDisp As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RENumLadoDisp As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CDescripcion As System.Web.UI.WebControls.TextBox
    Protected WithEvents VDescripcion As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REDescripcion As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents CModoOperacion As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CProducto1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LManguera1 As System.Web.UI.WebControls.Label
    Protected WithEvents CNumManguera1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents VNumManguera1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RENumManguera1 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CProducto2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LManguera2 As System.Web.UI.WebControls.Label
    Protected WithEvents CNumManguera2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents VNumManguera2 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RENumManguera2 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CProducto3 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LManguera3 As System.Web.UI.WebControls.Label
    Protected WithEvents CNumManguera3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Requiredfieldvalidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents Rangevalidator2 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CNumImpresora As System.Web.UI.WebControls.DropDownList
    Protected WithEvents VNumImpresora As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents LPumpNumberEnabler As System.Web.UI.WebControls.Label
    Protected WithEvents CPumpNumberEnabler As System.Web.UI.WebControls.TextBox
    Protected WithEvents VPumpNumberEnabler As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents REPumpNumberEnabler As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents COpciones As System.Web.UI.WebControls.TextBox
    Protected WithEvents Rangevalidator1 As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents BtnAceptar As System.Web.UI.WebControls.Button
    Protected WithEvents BtnCancelar As System.Web.UI.WebControls.Button
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        '
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método.
        'No la modifique con el editor de código.
        '
        InitializeComponent()
    End Sub


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Records this page's own URL in the session on every request, including postbacks and
        ' before the login check.
        Session("Action") = "/garretec/gasolinera/config_dispensarios/alta_poscarga.aspx?algo=0"
        ' With Bandera=1 the request carries a login: the access object validates nickname, key
        ' and station against the Application connection, and its results replace the session
        ' user, nickname and station.
        If Request("Bandera") = "1" Then
            Dim acceso As New AccesoGarretec
            acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A non-numeric session user means no valid login, either none yet or a failed validation.
        ' Response.Redirect ends the request here, so nothing below runs for such a caller.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then Response.Redirect("/garretec/garretec.aspx?session=1")

        LUsuario.Text = Session("SobreNombre")
        Dim acccoves As New AccesoGarretec
        ' Permiso is asked about permission 91 for the session user. A result of 0 goes to the
        ' error page, -1 goes back to the start page with three session messages, and 1 falls
        ' through to load the page.
        Select Case acccoves.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                ' The error URL carries the Application database and server names plus
                ' Err.Description passed through encripta.QuitarCambioDeLinea with an empty second
                ' argument.
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=" & "Base Datos: " & Application("BD") & _
                                 ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))

            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Alta Posicion de Carga"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        ' Lists are filled only on the first GET. On postbacks their items and selections come
        ' back from view state, which the SelectedIndexChanged handlers and BtnAceptar_Click read.
        If Not Page.IsPostBack Then

            ' Station and dispenser numbers come only from the query string. They are kept in text
            ' boxes so postbacks and both buttons can reuse them.
            CNumEs.Text = Request("NumEs")
            CNumDispensario.Text = Request("NumDispensario")

            Dim cmdBuscar As SqlCommand
            Dim cnBuscar As SqlConnection = Nothing
            cmdBuscar = New SqlCommand
            Dim drBuscar As SqlDataReader = Nothing
            Dim sSql As String = ""
            Dim sConn As String = Application("Conexion")

            ' If the connection cannot be opened, the redirect ends the request before any query
            ' is tried.
            Try
                cnBuscar = New SqlConnection(sConn)
                cnBuscar.Open()
                cmdBuscar.Connection = cnBuscar
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=" & "Base Datos: " & Application("BD") & _
                                    ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                ' The query selects only products with Tipo = 1. The first column fills each
                ' list's values and the second its texts, assuming the field bindings set on the
                ' controls.
                sSql = "Select Producto, Descripcion From TProductos Where Tipo = 1 "
                cmdBuscar.CommandText = sSql
                drBuscar = cmdBuscar.ExecuteReader

                ' A data reader is forward-only and can feed a single DataBind. The same command
                ' is therefore executed three times, giving each product list its own reader, and
                ' each reader is closed before the next because the connection allows one open
                ' reader at a time.
                CProducto1.DataSource = drBuscar
                CProducto1.DataBind()
                drBuscar.Close()

                drBuscar = cmdBuscar.ExecuteReader
                CProducto2.DataSource = drBuscar
                CProducto2.DataBind()
                drBuscar.Close()

                drBuscar = cmdBuscar.ExecuteReader
                CProducto3.DataSource = drBuscar
                CProducto3.DataBind()
                drBuscar.Close()


                ' Each slot starts on the first product row. This only sets the index, so no
                ' SelectedIndexChanged handler runs for it.
                CProducto1.SelectedIndex = 0
                CProducto2.SelectedIndex = 0
                CProducto3.SelectedIndex = 0
            Catch
                If drBuscar IsNot Nothing Then drBuscar.Close()
                cnBuscar.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
            End Try

            Try
                sSql = "Select NumImpresora, Descripcion From TImpresoras Where NumImpresora > 0 and NumEs = @NumEs"
                cmdBuscar.CommandText = sSql
                ' The product query used no parameters. The list is cleared before @NumEs is added
                ' and cleared again afterwards, so the parameterless mode query below sends no
                ' stray parameter.
                cmdBuscar.Parameters.Clear()
                cmdBuscar.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                drBuscar = cmdBuscar.ExecuteReader

                CNumImpresora.DataSource = drBuscar
                CNumImpresora.DataBind()
                drBuscar.Close()
                cmdBuscar.Parameters.Clear()

            Catch
                If drBuscar IsNot Nothing Then drBuscar.Close()
                cnBuscar.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
            End Try

            Try
                sSql = "Select ModoOperPC, Descripcion From TTModoOperPC "
                cmdBuscar.CommandText = sSql
                drBuscar = cmdBuscar.ExecuteReader

                CModoOperacion.DataSource = drBuscar
                CModoOperacion.DataBind()
                drBuscar.Close()

                ' Preselects the mode whose value is "2". If no such item exists, FindByValue
                ' returns Nothing, IndexOf gives -1 and the list ends with no selection.
                CModoOperacion.SelectedIndex = CModoOperacion.Items.IndexOf(CModoOperacion.Items.FindByValue("2"))

            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
            Finally
                ' This Finally closes the shared connection after the last query, whether the
                ' query succeeded or not.
                cnBuscar.Close()
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Looks up three product keys, then inserts the position row and its log row inside one
    ''' transaction. After the commit it calls GenerarArchivoDispensarios for each hose above zero
    ''' and returns to the dispenser page. Any failure sends the user to the error page.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        Dim cnIng As SqlConnection = Nothing
        Dim cmdIng As New SqlCommand
        Dim drIng As SqlDataReader = Nothing
        Dim sSql As String = ""
        Dim sConn As String = Application("Conexion")
        Dim stsPemex1, stsPemex2, stsPemex3, NumEs As String
        ' Every query below runs on this one connection and transaction, so the lookups and both
        ' inserts see the same data. Either both inserts persist or neither does.
        Dim trans As SqlTransaction

        Try
            cnIng = New SqlConnection(sConn)
            cnIng.Open()
            trans = cnIng.BeginTransaction()
            cmdIng.Connection = cnIng
            cmdIng.Transaction = trans
        Catch
            If cnIng IsNot Nothing Then cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=" & "Base Datos: " & Application("BD") & _
                                ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Empty hose and pump fields become "0". The inserts then store 0, and the later CInt
        ' calls and "> 0" tests skip those slots instead of failing on empty text.
        If CNumManguera1.Text = "" Then CNumManguera1.Text = "0"
        If CNumManguera2.Text = "" Then CNumManguera2.Text = "0"
        If CNumManguera3.Text = "" Then CNumManguera3.Text = "0"
        If CPumpNumberEnabler.Text = "" Then CPumpNumberEnabler.Text = "0"

        Try
            ' Station lookup in TEstaciones. If no row matches, Read returns False and reading the
            ' column throws, so the catch rolls back and nothing is inserted.
            sSql = ("Select ClavePemex From TEstaciones Where NumEs = @NumEs")
            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            cmdIng.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            drIng = cmdIng.ExecuteReader
            drIng.Read()
            NumEs = drIng("ClavePemex")
            drIng.Close()
        Catch
            If drIng IsNot Nothing Then drIng.Close()
            trans.Rollback()
            cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        Try
            ' Product key for slot 1, later written into the log text. A selected product with no
            ' TProductos row makes the column read throw and aborts the whole save, and the same
            ' holds for slots 2 and 3.
            sSql = ("Select ClavePemex From TProductos Where Producto = @Producto")
            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            cmdIng.Parameters.AddWithValue("@Producto", CProducto1.SelectedItem.Value)
            drIng = cmdIng.ExecuteReader
            drIng.Read()
            stsPemex1 = drIng("ClavePemex")
            drIng.Close()
        Catch
            If drIng IsNot Nothing Then drIng.Close()
            trans.Rollback()
            cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        Try
            sSql = ("Select ClavePemex From TProductos Where Producto = @Producto")
            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            cmdIng.Parameters.AddWithValue("@Producto", CProducto2.SelectedItem.Value)
            drIng = cmdIng.ExecuteReader
            drIng.Read()
            stsPemex2 = drIng("ClavePemex")
            drIng.Close()
        Catch
            If drIng IsNot Nothing Then drIng.Close()
            trans.Rollback()
            cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        Try
            sSql = ("Select ClavePemex From TProductos Where Producto = @Producto")
            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            cmdIng.Parameters.AddWithValue("@Producto", CProducto3.SelectedItem.Value)
            drIng = cmdIng.ExecuteReader
            drIng.Read()
            stsPemex3 = drIng("ClavePemex")
            drIng.Close()
        Catch
            If drIng IsNot Nothing Then drIng.Close()
            trans.Rollback()
            cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        Try
            sSql = "Insert Into TPosCarga " & _
                    "(NumEs, NumPosCarga, Descripcion, ModoOperacion, Producto1, Producto2, Producto3, NumDispensario, NumLadoDisp, " & _
                     "ModoActual, NumImpresora, NumManguera1, NumManguera2, NumManguera3, PumpNumberEnabler, Opciones) " & _
                    "Values " & _
                    "(@NumEs, @NumPosCarga, @Descripcion, @ModoOperacion, @Producto1, @Producto2, @Producto3, @NumDispensario, @NumLadoDisp, " & _
                     "@ModoActual, @NumImpresora, @NumManguera1, @NumManguera2, @NumManguera3, @PumpNumberEnabler, @Opciones) "

            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            cmdIng.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            cmdIng.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            cmdIng.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            ' The selected mode is written to both ModoOperacion and ModoActual, so a new position
            ' starts in the mode it is configured for.
            cmdIng.Parameters.AddWithValue("@ModoOperacion", CModoOperacion.SelectedItem.Value)
            cmdIng.Parameters.AddWithValue("@Producto1", CProducto1.SelectedItem.Value)
            cmdIng.Parameters.AddWithValue("@Producto2", CProducto2.SelectedItem.Value)
            cmdIng.Parameters.AddWithValue("@Producto3", CProducto3.SelectedItem.Value)
            cmdIng.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
            cmdIng.Parameters.AddWithValue("@NumLadoDisp", CNumLadoDisp.Text)
            cmdIng.Parameters.AddWithValue("@ModoActual", CModoOperacion.SelectedItem.Value)
            ' CNumImpresora holds only printers numbered above zero for this station. If that list
            ' is empty, SelectedItem is Nothing, the access throws inside this Try, and the insert
            ' is rolled back.
            cmdIng.Parameters.AddWithValue("@NumImpresora", CNumImpresora.SelectedItem.Value)
            cmdIng.Parameters.AddWithValue("@NumManguera1", CNumManguera1.Text)
            cmdIng.Parameters.AddWithValue("@NumManguera2", CNumManguera2.Text)
            cmdIng.Parameters.AddWithValue("@NumManguera3", CNumManguera3.Text)
            cmdIng.Parameters.AddWithValue("@PumpNumberEnabler", CPumpNumberEnabler.Text)
            ' Opciones gets the text exactly as typed. Rangevalidator1 is the only check on it in
            ' this class.
            cmdIng.Parameters.AddWithValue("@Opciones", COpciones.Text)
            cmdIng.ExecuteNonQuery()
        Catch
            trans.Rollback()
            cnIng.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        ' Builds the log text from the dispenser, hose numbers and product keys, with fixed zero
        ' totals. For example, dispenser 4, hoses 1, 2 and 0, and keys A, B and C give "Alta Dis4
        ' Man1 1 Prod1 A O tot1 0.0 Man2 2 Prod2 B O tot2 0.0 Man3 0 Prod3 C O tot2 0.0".
        Dim sDescripcion As String = "Alta Dis" + CNumDispensario.Text + " Man1 " + CNumManguera1.Text + " Prod1 " + stsPemex1 + " O tot1 0.0" + " Man2 " + CNumManguera2.Text + " Prod2 " + stsPemex2 + " O tot2 0.0" + " Man3 " + CNumManguera3.Text + " Prod3 " + stsPemex3 + " O tot2 0.0"
        Try
            sSql = "Insert Into TBitacoraGarretec " & _
                    "(NumUsuarioGarretec, NumEs, NumDispensario, NumPosCarga, Descripcion) " & _
                    "Values (@NumUsuarioGarretec, @NumEs, @NumDispensario, @NumPosCarga, @Descripcion)"
            cmdIng.CommandText = sSql
            cmdIng.Parameters.Clear()
            ' The user number is taken from the session that Page_Load already confirmed to be
            ' numeric.
            cmdIng.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            cmdIng.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            cmdIng.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
            cmdIng.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            cmdIng.Parameters.AddWithValue("@Descripcion", sDescripcion)
            cmdIng.ExecuteNonQuery()
        Catch
            trans.Rollback()
            cnIng.Close()
            ' This failure is reported with err=118 rather than -1, so the error page can tell a
            ' failed log insert apart from a failed position insert.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=118&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        Try
            ' The commit makes the position row and the log row permanent together. The connection
            ' is closed in Finally whether the commit works or not.
            trans.Commit()
        Catch
            trans.Rollback()
            Response.Redirect(Application("PaginaError") & "?err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        Finally
            cnIng.Close()
        End Try

        Try

            ' File generation runs after the commit and outside the transaction. If it throws, the
            ' saved rows stay and only the error redirect happens. Each call gets the dispenser,
            ' position, hose, product, folder, connection string, station and the Server object.
            If CInt(CNumManguera1.Text) > 0 Then
                corre_garretec.GenerarArchivoDispensarios(CInt(CNumDispensario.Text), CInt(CNumPosCarga.Text), CInt(CNumManguera1.Text), CInt(CProducto1.SelectedItem.Value), Application("FolderArchivosGARRETEC"), Application("Conexion"), CInt(CNumEs.Text), Server)
            End If

            Dim procstar1 As DateTime
            procstar1 = Now()
            ' Spins until one second has passed since procstar1. The file generation for hose 2
            ' therefore starts at least one second after the call for hose 1, and the second loop
            ' does the same between hoses 2 and 3.
            Do Until Now >= DateAdd(DateInterval.Second, 1, procstar1)
            Loop

            If CInt(CNumManguera2.Text) > 0 Then
                corre_garretec.GenerarArchivoDispensarios(CInt(CNumDispensario.Text), CInt(CNumPosCarga.Text), CInt(CNumManguera2.Text), CInt(CProducto2.SelectedItem.Value), Application("FolderArchivosGARRETEC"), Application("Conexion"), CInt(CNumEs.Text), Server)
            End If

            Dim procstar2 As DateTime
            procstar2 = Now()
            Do Until Now >= DateAdd(DateInterval.Second, 1, procstar2)
            Loop

            If CInt(CNumManguera3.Text) > 0 Then
                corre_garretec.GenerarArchivoDispensarios(CInt(CNumDispensario.Text), CInt(CNumPosCarga.Text), CInt(CNumManguera3.Text), CInt(CProducto3.SelectedItem.Value), Application("FolderArchivosGARRETEC"), Application("Conexion"), CInt(CNumEs.Text), Server)
            End If
        Catch
            Response.Redirect(Application("PaginaError") & "?err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, sSql))
        End Try

        ' On success the user returns to the dispenser page for the same dispenser and station.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" & CNumDispensario.Text & "&NumEs=" & CNumEs.Text)

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click

        ' Cancel writes nothing and returns to the same dispenser page that a successful save
        ' leads to.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" & CNumDispensario.Text & "&NumEs=" & CNumEs.Text)

    End Sub

    ''' <summary>
    ''' Runs when slot 1's product selection changes on a postback. Value is a string compared with
    ''' a number, so it is converted to a number first. A value of 0 or below hides the hose box and
    ''' sets it to "0", which BtnAceptar_Click then stores as 0 and skips in file generation.
    ''' </summary>
    Private Sub CProducto1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto1.SelectedIndexChanged

        If CProducto1.SelectedItem.Value > 0 Then
            CNumManguera1.Visible = True
            LManguera1.Visible = True
        Else
            CNumManguera1.Text = "0"
            CNumManguera1.Visible = False
            LManguera1.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Same rule as slot 1, applied to slot 2's hose box and label.
    ''' </summary>
    Private Sub CProducto2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto2.SelectedIndexChanged

        If CProducto2.SelectedItem.Value > 0 Then
            CNumManguera2.Visible = True
            LManguera2.Visible = True
        Else
            CNumManguera2.Text = "0"
            CNumManguera2.Visible = False
            LManguera2.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Mode "3" hides the pump enabler box and label, and any other mode shows them. Unlike the
    ''' hose handlers, this one leaves the text as it is, so a value typed earlier remains in the
    ''' control.
    ''' </summary>
    Private Sub CModoOperacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CModoOperacion.SelectedIndexChanged

        If CModoOperacion.SelectedItem.Value = "3" Then
            CPumpNumberEnabler.Visible = False
            LPumpNumberEnabler.Visible = False
        Else
            CPumpNumberEnabler.Visible = True
            LPumpNumberEnabler.Visible = True
        End If

    End Sub
    Private Sub CPumpNumberEnabler_TextChanged(sender As Object, e As EventArgs) Handles CPumpNumberEnabler.TextChanged

    End Sub
    ''' <summary>
    ''' Same rule as slot 1, applied to slot 3's hose box and label.
    ''' </summary>
    Private Sub CProducto3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto3.SelectedIndexChanged

        If CProducto3.SelectedItem.Value > 0 Then
            CNumManguera3.Visible = True
            LManguera3.Visible = True
        Else
            CNumManguera3.Text = "0"
            CNumManguera3.Visible = False
            LManguera3.Visible = False
        End If

    End Sub
End Class
