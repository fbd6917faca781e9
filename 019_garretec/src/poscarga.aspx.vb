Partial Public Class poscarga
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState 'Obligatorio para páginas que utilizan variables sesión 

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTA: el Diseñador de Web Forms requiere el siguiente procedimiento
    'Se debe modificar mediante el Diseñador de Web Forms. 
    'No lo modifique con el editor de código.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Page_Load runs on every request, postbacks included. Each time it refreshes the login from
    ''' the query string when asked and enforces permission 91. Only on the first request does it
    ''' fill the lists and load the existing loading position, which is identified by the NumEs,
    ''' NumDispensario and NumPosCarga query values.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is set before the login and permission checks, so it is stored even when the
        ' request ends in one of the redirects below.
        Session("Action") = "/garretec/gasolinera/config_dispensarios/poscarga.aspx?algo=0"
        ' With Bandera = "1" the request carries the nickname, password and station, and the
        ' session is rebuilt from them; otherwise the values already in the session are used. CInt
        ' throws if NumEs is missing or not numeric.
        If Request("Bandera") = "1" Then

            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            ' The user number stored here is what the IsNumeric test below checks, so whatever
            ' ValidarUsuarioGARRETEC leaves in NumUsuarioGARRETEC decides whether the page
            ' continues.
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = CStr(Session("SobreNombre"))

        End If
        ' Any non-numeric value, including Nothing when nobody has logged in during this session,
        ' sends the user back to the login page with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        ' The label is set outside the Bandera branch so it shows the nickname on every request,
        ' not only when credentials arrive.
        LUsuario.Text = CStr(Session("SobreNombre"))


        Dim Acces As AccesoGarretec
        Acces = New AccesoGarretec
        ' Permiso checks option 91 for the session user. A result of 0 is treated as a database
        ' failure and reports Err.Description with the BD and Servidor names. A result of -1
        ' leaves three messages in the session for the page it redirects to. A result of 1, or any
        ' value not listed, lets the page go on.
        Select Case Acces.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Edicion Posicion de Carga"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                'Continuar
        End Select


        ' The database is read only on the first request. On postbacks the controls keep their
        ' view-state values, so the user's edits are still there when the button handlers read
        ' them.
        If Not Page.IsPostBack Then
            CNumEs.Text = Request("NumEs")
            CNumDispensario.Text = Request("NumDispensario")
            ' CNumPosCargaAnt keeps the original position number. The UPDATE in BtnAceptar_Click
            ' can then still find the row after the user changes CNumPosCarga.
            CNumPosCargaAnt.Text = Request("NumPosCarga")
            Dim MiConexion As System.Data.SqlClient.SqlConnection = Nothing
            Dim MiComando As New SqlClient.SqlCommand
            Dim MiDataReader As SqlClient.SqlDataReader = Nothing
            Dim Cadena_SQL As String = ""

            Dim Conexion As String = CStr(Application("Conexion"))

            ' If the connection cannot be opened, Response.Redirect ends the request, so none of
            ' the queries below run.
            Try
                MiConexion = New SqlClient.SqlConnection(Conexion)
                MiConexion.Open()
                MiComando.Connection = MiConexion
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                ' The same query runs three times, once per product list, because a data reader is
                ' forward-only and one DataBind consumes it. Each reader is closed before the next
                ' ExecuteReader on the same connection.
                Cadena_SQL = "Select Producto, Descripcion From TProductos Where Tipo = 1 "
                MiComando.CommandText = Cadena_SQL

                MiDataReader = MiComando.ExecuteReader()

                CProducto1.DataSource = MiDataReader
                CProducto1.DataBind()
                MiDataReader.Close()

                MiDataReader = MiComando.ExecuteReader()

                CProducto3.DataSource = MiDataReader
                CProducto3.DataBind()
                MiDataReader.Close()

                MiDataReader = MiComando.ExecuteReader()

                CProducto2.DataSource = MiDataReader
                CProducto2.DataBind()
                MiDataReader.Close()

                ' These defaults give each slot a different product in query order, and the stored
                ' values below override them. Setting index 1 or 2 throws when fewer than three
                ' products come back, and the Catch then sends the user to the error page.
                CProducto1.SelectedIndex = 0
                CProducto2.SelectedIndex = 1
                CProducto3.SelectedIndex = 2


            Catch
                MiConexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
            End Try

            Try
                ' Only printers of this station with a number above 0 are listed. Parameters are
                ' cleared because the same SqlCommand is reused by every query on this page.
                Cadena_SQL = "Select NumImpresora, Descripcion From TImpresoras Where NumImpresora > 0 and NumEs = @NumEs"
                MiComando.CommandText = Cadena_SQL
                MiComando.Parameters.Clear()
                MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)

                MiDataReader = MiComando.ExecuteReader()

                CNumImpresora.DataSource = MiDataReader
                CNumImpresora.DataBind()
                MiDataReader.Close()

            Catch
                MiConexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
            End Try

            Try
                ' Operation modes are not filtered by station. Mode "2" is preselected here as a
                ' default before the stored row is read.
                Cadena_SQL = "Select ModoOperPC, Descripcion From TTModoOperPC "
                MiComando.CommandText = Cadena_SQL
                MiComando.Parameters.Clear()

                MiDataReader = MiComando.ExecuteReader()

                CModoOperacion.DataSource = MiDataReader
                CModoOperacion.DataBind()
                MiDataReader.Close()
                CModoOperacion.SelectedIndex = CModoOperacion.Items.IndexOf(CModoOperacion.Items.FindByValue("2"))

            Catch
                MiConexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
            End Try

            Try
                ' The row is looked up by its original number. Read is called without checking its
                ' result, so when no row matches, the first column access throws and the outer
                ' Catch redirects to the error page.
                Cadena_SQL = "Select NumPosCarga, Descripcion, Producto1, Producto2, Producto3, NumImpresora, NumLadoDisp, ModoOperacion, NumManguera1, NumManguera2, NumManguera3, PumpNumberEnabler, Opciones From TPosCarga Where NumPosCarga = @NumPosCarga and NumDispensario = @NumDispensario and NumEs = @NumEs"

                MiComando.CommandText = Cadena_SQL
                MiComando.Parameters.Clear()
                MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
                MiComando.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
                MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                MiDataReader = MiComando.ExecuteReader()

                MiDataReader.Read()

                CNumPosCarga.Text = Trim(CStr(MiDataReader("NumPosCarga")))
                CDescripcion.Text = Trim(CStr(MiDataReader("Descripcion")))
                ' When the stored code is not in the list, FindByValue returns Nothing and IndexOf
                ' gives -1. Setting SelectedIndex to -1 clears the selection instead of keeping
                ' the default set above.
                CProducto1.SelectedIndex = CProducto1.Items.IndexOf(CProducto1.Items.FindByValue(CStr(MiDataReader("Producto1"))))
                CProducto2.SelectedIndex = CProducto2.Items.IndexOf(CProducto2.Items.FindByValue(CStr(MiDataReader("Producto2"))))
                CProducto3.SelectedIndex = CProducto3.Items.IndexOf(CProducto3.Items.FindByValue(CStr(MiDataReader("Producto3"))))
                CNumImpresora.SelectedIndex = CNumImpresora.Items.IndexOf(CNumImpresora.Items.FindByValue(CStr(MiDataReader("NumImpresora"))))
                CNumLadoDisp.Text = Trim(CStr(MiDataReader("NumLadoDisp")))
                CModoOperacion.SelectedIndex = CModoOperacion.Items.IndexOf(CModoOperacion.Items.FindByValue(CStr(MiDataReader("ModoOperacion"))))

                ' CStr fails on a NULL column here, which also ends on the error page. Only the
                ' hose fields below have their own handler for that case.
                CPumpNumberEnabler.Text = CStr(MiDataReader("PumpNumberEnabler"))
                COpciones.Text = Trim(CStr(MiDataReader("Opciones")))

                ' This is the same mode-"3" rule as CModoOperacion_SelectedIndexChanged, so the
                ' first display and later changes agree. If the stored mode cleared the selection,
                ' SelectedItem is Nothing and this line throws.
                If CModoOperacion.SelectedItem.Value = "3" Then
                    CPumpNumberEnabler.Visible = False
                    LPumpNumberEnabler.Visible = False
                Else
                    CPumpNumberEnabler.Visible = True
                    LPumpNumberEnabler.Visible = True
                End If

                ' Each hose has its own Try, so a NULL or non-numeric value hides only that hose
                ' instead of failing the page. A hose is hidden only when its number and its
                ' product are both 0. For example, NumManguera1 = 0 with Producto1 = 0 hides hose
                ' 1, while NumManguera1 = 0 with Producto1 = 5 leaves it visible. And evaluates
                ' both sides, so a cleared product selection also lands in the Catch and hides the
                ' hose.
                Try
                    CNumManguera1.Text = Trim(CStr(MiDataReader("NumManguera1")))
                    If CDbl(CNumManguera1.Text) = 0 And CInt(CProducto1.SelectedItem.Value) = 0 Then
                        CNumManguera1.Visible = False
                        LManguera1.Visible = False
                    End If
                Catch
                    CNumManguera1.Visible = False
                    LManguera1.Visible = False
                End Try

                ' Hose 2 follows the same rule, tested against the slot-2 product.
                Try
                    CNumManguera2.Text = Trim(CStr(MiDataReader("NumManguera2")))
                    If CDbl(CNumManguera2.Text) = 0 And CInt(CProducto2.SelectedItem.Value) = 0 Then
                        CNumManguera2.Visible = False
                        LManguera2.Visible = False
                    End If
                Catch
                    CNumManguera2.Visible = False
                    LManguera2.Visible = False
                End Try

                ' Hose 3 follows the same rule, tested against the slot-3 product.
                Try
                    CNumManguera3.Text = Trim(CStr(MiDataReader("NumManguera3")))
                    If CDbl(CNumManguera3.Text) = 0 And CInt(CProducto3.SelectedItem.Value) = 0 Then
                        CNumManguera3.Visible = False
                        LManguera3.Visible = False
                    End If
                Catch
                    CNumManguera3.Visible = False
                    LManguera3.Visible = False
                End Try

            Catch
                ' Unlike the earlier Catch blocks, this one does not close the connection itself;
                ' the Finally below does that on both the success path and the error path.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
            Finally
                MiConexion.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Saves the edit inside one transaction. It reads the station key, each selected product's
    ''' key, the latest totalizer per product and the state code of the current mode. It then
    ''' updates TPosCarga, inserts an audit row into TBitacoraGarretec, commits and returns to the
    ''' dispenser page. A failing step rolls back and redirects to the error page, except the
    ''' totalizer reads, which fall back to "0.0".
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ''------------------------ Búsqueda de Clave Pemex para bitácora --------------------
        '--- Estación ---

        Dim MiConexion As System.Data.SqlClient.SqlConnection = Nothing
        Dim MiComando As New SqlClient.SqlCommand
        Dim MiDataReader As SqlClient.SqlDataReader = Nothing
        Dim MiTransaccion As SqlClient.SqlTransaction
        Dim Cadena_SQL As String = ""
        Dim ClavePemex As String
        Dim Conexion As String = CStr(Application("Conexion"))

        ' Para que reconozca nulos en las mangueras
        If CNumManguera1.Text = "" Then
            CNumManguera1.Text = "0"
        End If
        If CNumManguera2.Text = "" Then
            CNumManguera2.Text = "0"
        End If
        If CNumManguera3.Text = "" Then
            CNumManguera3.Text = "0"
        End If
        If CPumpNumberEnabler.Text = "" Then
            CPumpNumberEnabler.Text = "0"
        End If

        Try
            MiConexion = New SqlClient.SqlConnection(Conexion)
            MiConexion.Open()

            ' Every query below reuses MiComando with this transaction attached. SqlClient
            ' requires each command on a connection with a pending local transaction to carry that
            ' transaction, so it is set once here.
            MiTransaccion = MiConexion.BeginTransaction()
            MiComando.Connection = MiConexion
            MiComando.Transaction = MiTransaccion
        Catch
            If MiConexion IsNot Nothing Then MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Read is not checked, so a station with no row makes the field access throw, and the
            ' whole save is rolled back.
            Cadena_SQL = "Select ClavePemex From TEstaciones Where NumEs = @NumEs"
            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)

            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            ClavePemex = CStr(MiDataReader("ClavePemex"))

            MiDataReader.Close()
        Catch
            If MiDataReader IsNot Nothing Then MiDataReader.Close()
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        '--- Productos ---
        Dim ClavePemex1, ClavePemex2, ClavePemex3, EstadoPemex As String
        Try
            ' The three product lookups run the same query, one per slot. A product with no row,
            ' or a NULL key, makes CStr fail and rolls back the save.
            Cadena_SQL = "Select ClavePemex From TProductos Where Producto = @Producto"

            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@Producto", CProducto1.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            ClavePemex1 = CStr(MiDataReader("ClavePemex"))
            MiDataReader.Close()
        Catch
            If MiDataReader IsNot Nothing Then MiDataReader.Close()
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        Try
            Cadena_SQL = "Select ClavePemex From TProductos Where Producto = @Producto"
            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@Producto", CProducto2.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            ClavePemex2 = CStr(MiDataReader("ClavePemex"))
            MiDataReader.Close()
        Catch
            If MiDataReader IsNot Nothing Then MiDataReader.Close()
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        Try
            Cadena_SQL = "Select ClavePemex From TProductos Where Producto = @Producto"

            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@Producto", CProducto3.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            ClavePemex3 = CStr(MiDataReader("ClavePemex"))
            MiDataReader.Close()
        Catch
            If MiDataReader IsNot Nothing Then MiDataReader.Close()
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        '--- Total Producto 1 ---
        Dim Total1, Total2, Total3 As String
        Try
            ' Takes the most recent TMovs row by Fecha for the original position number and this
            ' product. Str(Totalizador, 11, 0) rounds to a whole number, right-aligned in 11
            ' characters, so 12345.6 becomes six spaces followed by "12346". With no movement,
            ' Read returns False and the field access throws. The Catch then uses "0.0" without
            ' rolling back, so a position with no history can still be saved.
            Cadena_SQL = "Select Top 1 Totalizador=Str(Totalizador, 11,0) From TMovs Where NumPosCarga = @NumPosCarga and NumEs = @NumEs and Producto = @Producto Order By Fecha Desc"

            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiComando.Parameters.AddWithValue("@Producto", CProducto1.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            Total1 = CStr(MiDataReader("Totalizador"))
            MiDataReader.Close()
        Catch
            MiDataReader.Close()
            Total1 = "0.0"
        End Try

        ' This is the same totalizer lookup for the product in slot 2, with the same "0.0"
        ' fallback.
        Try
            Cadena_SQL = "Select Top 1 Totalizador=Str(Totalizador, 11,0) From TMovs Where NumPosCarga = @NumPosCarga and NumEs = @NumEs and Producto = @Producto Order By Fecha Desc"
            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiComando.Parameters.AddWithValue("@Producto", CProducto2.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            Total2 = CStr(MiDataReader("Totalizador"))
            MiDataReader.Close()
        Catch
            MiDataReader.Close()
            Total2 = "0.0"
        End Try

        ' This is the same totalizer lookup for the product in slot 3.
        Try
            Cadena_SQL = "Select Top 1 Totalizador=Str(Totalizador, 11,0) From TMovs Where NumPosCarga = @NumPosCarga and NumEs = @NumEs and Producto = @Producto Order By Fecha Desc"
            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiComando.Parameters.AddWithValue("@Producto", CProducto3.SelectedItem.Value.ToString)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            Total3 = CStr(MiDataReader("Totalizador"))
            MiDataReader.Close()
        Catch
            MiDataReader.Close()
            Total3 = "0.0"
        End Try

        Try
            ' This is a nested lookup. It takes the position's current mode (ModoActual, not the
            ' ModoOperacion being edited), then that mode's EstadoPemex in TTModoOperPC, then its
            ' Siglas. If any level finds no row, Read returns False, the field access throws, and
            ' the save is rolled back.
            Cadena_SQL = "Select Siglas From TTEstadoPemex Where EstadoPemex = (Select EstadoPemex From TTModoOperPC Where ModoOperPC = (Select ModoActual From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs))"
            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiDataReader = MiComando.ExecuteReader()
            MiDataReader.Read()
            EstadoPemex = CStr(MiDataReader("Siglas"))
            MiDataReader.Close()
        Catch
            If MiDataReader IsNot Nothing Then MiDataReader.Close()
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try


        Try
            ' The SET gives the row its new NumPosCarga while the WHERE matches @NumPosCargaAnt,
            ' so renumbering happens in one statement. If no row matches, ExecuteNonQuery affects
            ' zero rows and the save still goes on to the audit insert.
            Cadena_SQL = "Update TPosCarga Set   NumPosCarga = @NumPosCarga" & _
                        ", Descripcion = @Descripcion" & _
                        " , ModoOperacion = @ModoOperacion" & _
                        ", Producto1 = @Producto1" & _
                        ", Producto2 = @Producto2" & _
                        ", Producto3 = @Producto3" & _
                        ", NumLadoDisp = @NumLadoDisp" & _
                        ", NumImpresora = @NumImpresora" & _
                        ", NumManguera1 = @NumManguera1" & _
                        ", NumManguera2 = @NumManguera2" & _
                        ", NumManguera3 = @NumManguera3" & _
                        ", PumpNumberEnabler = @PumpNumberEnabler" & _
                        ", Opciones = @Opciones" & _
                        " Where NumPosCarga = @NumPosCargaAnt and NumDispensario = @NumDispensario and NumEs = @NumEs"

            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            ' Every value is passed as a string, and SQL Server converts it to the column type.
            ' Text that cannot convert, such as letters in NumLadoDisp, raises an error, and the
            ' Catch rolls back.
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            MiComando.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            MiComando.Parameters.AddWithValue("@ModoOperacion", CModoOperacion.SelectedItem.Value.ToString)
            MiComando.Parameters.AddWithValue("@Producto1", CProducto1.SelectedItem.Value.ToString)
            MiComando.Parameters.AddWithValue("@Producto2", CProducto2.SelectedItem.Value.ToString)
            MiComando.Parameters.AddWithValue("@Producto3", CProducto3.SelectedItem.Value.ToString)
            MiComando.Parameters.AddWithValue("@NumLadoDisp", CNumLadoDisp.Text)
            MiComando.Parameters.AddWithValue("@NumImpresora", CNumImpresora.SelectedItem.Value.ToString)
            MiComando.Parameters.AddWithValue("@NumManguera1", CNumManguera1.Text)
            MiComando.Parameters.AddWithValue("@NumManguera2", CNumManguera2.Text)
            MiComando.Parameters.AddWithValue("@NumManguera3", CNumManguera3.Text)
            MiComando.Parameters.AddWithValue("@PumpNumberEnabler", CPumpNumberEnabler.Text)
            MiComando.Parameters.AddWithValue("@Opciones", COpciones.Text)
            MiComando.Parameters.AddWithValue("@NumPosCargaAnt", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiComando.ExecuteNonQuery()

        Catch
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        Dim Afectado As String
        ' Builds the audit text: the dispenser, then for each slot its hose, product key, the
        ' shared state code and the totalizer. For dispenser 2 with hose 1 and no history, it
        ' starts "Modif Disp2 Man1 1 Prod1 ", followed by the product key, the state code and "
        ' tot1 0.0". There is no space between "Disp" and the number.
        Afectado = "Modif Disp" & CNumDispensario.Text & " Man1 " & CNumManguera1.Text & " Prod1 " & ClavePemex1 & " " & EstadoPemex & " tot1 " & Total1 & " Man2 " & CNumManguera2.Text & " Prod2 " & ClavePemex2 & " " & EstadoPemex & " tot2 " & Total2 & " Man3 " & CNumManguera3.Text & " Prod3 " & ClavePemex3 & " " & EstadoPemex & " tot3 " & Total3


        '----------------------------- Bitacora Garretec ------------------
        'Inserta en TBitacoraGarretec 
        Try
            ' The audit row stores the original position number, so the log refers to the position
            ' as it was numbered before this edit.
            Cadena_SQL = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumDispensario, NumPosCarga, Descripcion)" _
                        & " Values (@NumUsuarioGarretec, @NumEs, @NumDispensario, @NumPosCarga, @Descripcion)"

            MiComando.CommandText = Cadena_SQL
            MiComando.Parameters.Clear()
            ' ASP.NET session keys are case-insensitive, so "Usuario_Garretec" reads the value
            ' stored under "Usuario_GARRETEC" at login.
            MiComando.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString())
            MiComando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            MiComando.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
            MiComando.Parameters.AddWithValue("@NumPosCarga", CNumPosCargaAnt.Text)
            MiComando.Parameters.AddWithValue("@Descripcion", Afectado)
            MiComando.ExecuteNonQuery()
        Catch
            MiTransaccion.Rollback()
            MiConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=118&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        End Try

        Try
            ' The commit comes only after both writes have run, so the update and its audit row
            ' are kept together or discarded together.
            MiTransaccion.Commit()
        Catch
            MiTransaccion.Rollback()
            Response.Redirect(Application("PaginaError") + "?err=145&error=" + encripta.QuitarCambioDeLinea(Err.Description, Cadena_SQL))
        Finally
            MiConexion.Close()
        End Try

        ' Returns to the dispenser page with the same station and dispenser identifiers.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" & CNumDispensario.Text & "&NumEs=" & CNumEs.Text)
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Cancel touches no database. The edits are dropped because the redirect leaves this page.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" & CNumDispensario.Text & "&NumEs=" & CNumEs.Text)
    End Sub

    ''' <summary>
    ''' A product code above 0 shows the hose field for slot 1. A code of 0 or below resets the hose
    ''' to "0" and hides it, so BtnAceptar_Click saves 0 for that hose. CDbl throws if the value is
    ''' not numeric.
    ''' </summary>
    Private Sub CProducto1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto1.SelectedIndexChanged
        If CDbl(CProducto1.SelectedItem.Value) > 0 Then
            CNumManguera1.Visible = True
            LManguera1.Visible = True
        Else
            CNumManguera1.Text = "0"
            CNumManguera1.Visible = False
            LManguera1.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Slot 2 follows the same show-or-reset rule as slot 1.
    ''' </summary>
    Private Sub CProducto2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto2.SelectedIndexChanged
        If CDbl(CProducto2.SelectedItem.Value) > 0 Then
            CNumManguera2.Visible = True
            LManguera2.Visible = True
        Else
            CNumManguera2.Text = "0"
            CNumManguera2.Visible = False
            LManguera2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Mode "3" hides the PumpNumberEnabler field, matching Page_Load. Unlike the product handlers,
    ''' hiding it leaves the box's text as it was, and BtnAceptar_Click saves that text.
    ''' </summary>
    Private Sub CModoOperacion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CModoOperacion.SelectedIndexChanged
        If CModoOperacion.SelectedItem.Value = "3" Then
            CPumpNumberEnabler.Visible = False
            LPumpNumberEnabler.Visible = False
        Else
            CPumpNumberEnabler.Visible = True
            LPumpNumberEnabler.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Slot 3 follows the same show-or-reset rule as slot 1.
    ''' </summary>
    Private Sub CProducto3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CProducto3.SelectedIndexChanged
        If CDbl(CProducto3.SelectedItem.Value) > 0 Then
            CNumManguera3.Visible = True
            LManguera3.Visible = True
        Else
            CNumManguera3.Text = "0"
            CNumManguera3.Visible = False
            LManguera3.Visible = False
        End If
    End Sub


End Class
