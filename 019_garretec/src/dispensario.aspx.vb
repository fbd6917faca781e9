Imports System.Data.SqlClient
Imports System.Diagnostics

Partial Class dispensario
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
#End Region

#Region " Código Personalizado "
    ''' <summary>
    ''' Runs on every request before Load; it only forwards to the designer method
    ''' InitializeComponent, which has an empty body here.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' Authenticates the caller, checks privilege 91, then on the first request fills the dispenser
    ''' form and its pump-position grid. Postbacks skip the reads and rely on view state, so the
    ''' button and grid handlers below see the values loaded here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' Stored on every request, with or without login, so the session always points back at
        ' this page.
        Session("Action") = "/garretec/gasolinera/config_dispensarios/dispensario.aspx?algo=0"
        ' Bandera=1 marks a request that carries credentials. Those credentials are validated, and
        ' the resulting user number, nickname and station are copied into session for the later
        ' checks.
        If Request.Item("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(CStr(Application("Conexion")), Request.Item("CSobreNombre"), Request.Item("CClave"), CInt(Request.Item("NumEs")))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request.Item("NumEs")
            LUsuario.Text = CStr(Session("SobreNombre"))
        End If
        ' Response.Redirect with a URL only ends the response, so a session whose user number is
        ' not numeric never reaches the permission check or the database.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then Response.Redirect("/garretec/garretec.aspx?session=1")
        LUsuario.Text = CStr(Session("SobreNombre"))
        Dim Acceso2 As New AccesoGarretec
        ' Permission returns a code: 0 sends the user to the error page, -1 fills three session
        ' messages and returns to the main page, and 1 falls through to the rest of Load.
        Select Case Acceso2.Permiso(CStr(Application("Conexion")), CInt(Session("Usuario_GARRETEC")), 91)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Modificacion Dispensarios"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select
        ' One connection and one command serve all three first-load reads. Parameters added to
        ' Comm stay on it across the later CommandText changes.
        Dim Conn As SqlConnection = Nothing
        Dim Comm As SqlCommand = New SqlCommand
        Dim Lector As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim ConnectionString As String = CStr(Application("Conexion"))
        Try
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        If Not Page.IsPostBack Then
            ' CNumDispensarioAnt keeps the dispenser number as received, so later updates and
            ' deletes can still find the row if the user edits CNumDispensario.
            CNumDispensarioAnt.Text = Request.Item("NumDispensario")
            CNumEs.Text = Request.Item("NumEs")
            Try
                ' The type list must be bound before the dispenser row is read, because the
                ' selection below searches these items. A failure here is swallowed and leaves the
                ' list empty.
                Sql = "Select * From TTipoDisp Order by Descripcion "
                Comm.CommandText = Sql
                Lector = Comm.ExecuteReader()
                CTipoDisp.DataSource = Lector
                CTipoDisp.DataBind()
            Catch ex As Exception
            Finally
                Lector.Close()
            End Try

            Try
                Sql = "Select NumDispensario, NumEs, Descripcion, DireccionIP, MAC, EstadoConexion, TipoDisp From TDispensarios Where NumDispensario = @NumDispensario and NumEs = @NumEs"
                Comm.CommandText = Sql
                Comm.Parameters.AddWithValue("@NumDispensario", CNumDispensarioAnt.Text)
                Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                ' The result of Read is not checked. If no row matches, the Item calls throw, and
                ' the catch sends the user to the error page.
                Lector = Comm.ExecuteReader()
                Lector.Read()
                CNumDispensario.Text = Trim(CStr(Lector.Item("NumDispensario")))
                LNumEs.Text = Trim(CStr(Lector.Item("NumEs")))
                CDescripcion.Text = Trim(CStr(Lector.Item("Descripcion")))
                CDireccionIP.Text = Trim(CStr(Lector.Item("DireccionIP")))
                CMAC.Text = Trim(CStr(Lector.Item("Mac")))
                ' When no item has the stored value, FindByValue gives Nothing, IndexOf gives -1,
                ' and SelectedIndex -1 clears the selection instead of throwing.
                CEstadoConexion.SelectedIndex = CEstadoConexion.Items.IndexOf(CEstadoConexion.Items.FindByValue(CStr(Lector.Item("EstadoConexion"))))
                CTipoDisp.SelectedIndex = CTipoDisp.Items.IndexOf(CTipoDisp.Items.FindByValue(CStr(Lector.Item("TipoDisp"))))
            Catch ex As Exception
                Conn.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                Lector.Close()
            End Try

            Try
                ' The numbers are concatenated rather than parameterized, but CInt forces them to
                ' integers first. Non-numeric text throws before any SQL runs. The Mangueras
                ' column joins the three hose numbers with SQL Server's STR, which right-pads each
                ' number to ten characters.
                Sql = "Select NumPosCarga, NumDispensario, NumEs, Descripcion, Producto1, Producto2, NumManguera1, " & _
                        "NumManguera2, FechaMov, Impresora=(Select Descripcion From TImpresoras Where NumImpresora = TPoscarga.NumImpresora and NumEs = TPosCarga.NumEs), " & _
                        "Mangueras=Str(NumManguera1)+', '+Str(NumManguera2)+', '+Str(NumManguera3) From TPosCarga Where NumDispensario = " & CInt(CNumDispensarioAnt.Text).ToString & _
                        " and NumEs = " & CInt(CNumEs.Text).ToString & " Order by NumPosCarga"
                DoDataBind(Sql)
            Catch
                Conn.Close()
                ' i is never assigned in this method, so the reference always shows 0.
                Response.Redirect(Application("PaginaError") & "?back=-1&err=165&ref=Numero de Empresa: " & i.ToString & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            End Try
        End If
        ' Reached on postbacks too, so the connection opened above is closed whether or not the
        ' first-load block ran.
        Conn.Close()
    End Sub
    ''' <summary>
    ''' Fills a DataSet with the given query on its own connection, which is closed in Finally. It
    ''' binds the result to DatosPosCarga and then post-processes each rendered row. Page_Load calls
    ''' it with the pump-position query.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        Dim da As SqlDataAdapter
        Dim Conn As SqlConnection = Nothing
        Dim Ds As DataSet
        Dim i As Integer
        Dim ConnectionString As String = CStr(Application("Conexion"))
        Try
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            da = New SqlDataAdapter(Sql, Conn)
            Ds = New DataSet
            da.Fill(Ds, "TPosCarga")
            DatosPosCarga.DataSource = Ds.Tables("TPosCarga").DefaultView
            DatosPosCarga.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Conn.Close()
        End Try
        ' The column order comes from the grid definition. Cell 12 is read as a date, and cell 6
        ' is emptied for rows newer than one month. For example, a row stamped 20 days ago is
        ' later than one month back and loses its cell 6 text, while one stamped 40 days ago keeps
        ' it.
        For i = 0 To DatosPosCarga.Items.Count - 1
            If CDate(DatosPosCarga.Items(i).Cells(12).Text) > DateAdd(Microsoft.VisualBasic.DateInterval.Month, -1, Now) Then
                DatosPosCarga.Items(i).Cells(6).Text = ""
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves the edited dispenser and a log entry in one transaction. A failure at any step rolls
    ''' back both and goes to the error page; success returns to the dispenser list.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim Conn As SqlConnection = Nothing
        Dim Comm As SqlCommand = New SqlCommand
        Dim Trans As SqlTransaction = Nothing
        Dim Sql As String = ""
        Dim ConnectionString As String = CStr(Application("Conexion"))

        Try
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
            Trans = Conn.BeginTransaction
            Comm.Connection = Conn
            Comm.Transaction = Trans
        Catch
            If Conn IsNot Nothing Then Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' A blank IP is saved as a single space, so DireccionIP never receives an empty string.
        If CDireccionIP.Text = "" Then CDireccionIP.Text = " "
        Try
            ' The WHERE clause uses the original number and station, while SET may write a new
            ' NumDispensario. That is how renumbering a dispenser works.
            Sql = "Update TDispensarios Set NumDispensario = @NumDispensario, Descripcion = @Descripcion" & _
            ", DireccionIP = @DireccionIP" & _
            ", Mac = @Mac" & _
            ", EstadoConexion = @EstadoConexion" & _
            ", TipoDisp = @TipoDisp" & _
            " Where NumDispensario = @NumDispensarioAnt and NumEs = @NumEs"
            Comm.CommandText = Sql
            Comm.Parameters.AddWithValue("@NumDispensario", CNumDispensario.Text)
            Comm.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            Comm.Parameters.AddWithValue("@DireccionIP", CDireccionIP.Text)
            Comm.Parameters.AddWithValue("@Mac", CMAC.Text)
            ' If either list has no selection, SelectedItem is Nothing and this throws. The catch
            ' then rolls back before anything is written.
            Comm.Parameters.AddWithValue("@EstadoConexion", CEstadoConexion.SelectedItem.Value.ToString)
            Comm.Parameters.AddWithValue("@TipoDisp", CTipoDisp.SelectedItem.Value.ToString)
            Comm.Parameters.AddWithValue("@NumDispensarioAnt", CNumDispensarioAnt.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try
        Try
            ' Reuses Comm, so @NumEs and @NumDispensarioAnt from the update are still bound. Only
            ' the user parameter is added, and the log records the dispenser's old number. Session
            ' keys are case-insensitive, so "Usuario_Garretec" reads the value stored as
            ' "Usuario_GARRETEC".
            Sql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumDispensario, Descripcion) Values (@NumUsuarioGarretec, @NumEs, @NumDispensarioAnt,'Modif de Dispensario')"
            Comm.CommandText = Sql
            Comm.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            Comm.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            ' The update and the log row become permanent together, or, after a rollback, neither
            ' does.
            Trans.Commit()
        Catch
            Trans.Rollback()
            Response.Redirect(Application("PaginaError") & "?err=145&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Conn.Close()
        End Try
        Response.Redirect("/garretec/gasolinera/config_dispensarios/listar_dispensarios.aspx")
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/garretec/gasolinera/config_dispensarios/listar_dispensarios.aspx")
    End Sub

    Private Sub DatosPosCarga_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.EditCommand
        ' This is a string comparison. "5" > "0" is true, but an empty cell is not greater than
        ' "0", so rows with blank text do not navigate. Cell 2 supplies the position number for
        ' the edit page.
        If e.Item.Cells(0).Text > "0" Then
            Response.Redirect("/garretec/gasolinera/config_dispensarios/poscarga.aspx?NumEs=" & LNumEs.Text & "&NumDispensario=" & CNumDispensarioAnt.Text & "&NumPosCarga=" & e.Item.Cells(2).Text)
        End If
    End Sub

    Private Sub DatosPosCarga_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.DeleteCommand
        ' Nothing is deleted yet. Cell 0 is kept in CNumEs for the delete query, cell 4 names the
        ' position in the prompt, and cell 2 is passed as the second argument. YesChoosed later
        ' uses the Key it receives as NumPosCarga.
        If e.Item.Cells(2).Text > "0" Then
            CNumEs.Text = e.Item.Cells(0).Text
            Mensaje.ShowConfirmation("Esta seguro que desea eliminar la Posicion de Carga " + Trim(e.Item.Cells(4).Text), e.Item.Cells(2).Text, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Runs after the user confirms a delete. It removes one pump position and writes a log row in
    ''' a single named transaction, then reloads this page so the grid shows the change.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As System.Object, ByVal Key As System.String) Handles Mensaje.YesChoosed
        Dim Conn As SqlConnection = Nothing
        Dim Comm As SqlCommand = New SqlCommand
        Dim Trans As SqlTransaction = Nothing
        Dim ConnectionString As String = CStr(Application("Conexion"))

        'VARIABLES
        Dim DR As SqlDataReader = Nothing
        Dim Sql As String = ""


        Try
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
            Trans = Conn.BeginTransaction("BajaEmpresa")
            Comm.Connection = Conn
            Comm.Transaction = Trans
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' All three keys limit the delete, so a Key equal to a position number on another
            ' dispenser or station removes nothing.
            Sql = "Delete From TPosCarga Where NumPosCarga = @NumPosCarga and NumDispensario = @NumDispensario and NumEs = @NumEs"
            Comm.CommandText = Sql
            Comm.Parameters.AddWithValue("@NumPosCarga", Key.ToString)
            Comm.Parameters.AddWithValue("@NumDispensario", CNumDispensarioAnt.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=200&ref=" + Key.ToString)
        End Try

        Try
            Sql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumDispensario, NumPosCarga, Descripcion) Values (@NumUsuarioGarretec, @NumEs, @NumDispensario, @NumPosCarga,'Baja de Pos Carga')"
            Comm.CommandText = Sql
            ' @NumEs, @NumDispensario and @NumPosCarga are still bound from the delete, so the log
            ' row names exactly the position that was removed.
            Comm.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            Comm.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=118&ref=&error=" + Err.Description + "&sql" + Sql)
        End Try

        Try
            Trans.Commit()
        Catch
            Trans.Rollback()

            Response.Redirect(Application("PaginaError") & "?back=-2&err=220&ref=" + Key.ToString + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Conn.Close()
        End Try
        ' A full redirect, not a rebind, so Page_Load runs its first-load branch again and
        ' requeries the grid.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" & CNumDispensario.Text & "&NumEs=" & CNumEs.Text)

    End Sub

    Private Sub BtnAlta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAlta.Click
        ' Passes the original dispenser number and the station label, so the new position attaches
        ' to the dispenser as loaded, even if its number was edited without saving.
        Response.Redirect("/garretec/gasolinera/config_dispensarios/alta_poscarga.aspx?NumDispensario=" & CNumDispensarioAnt.Text & "&NumEs=" & LNumEs.Text)
    End Sub
End Class
