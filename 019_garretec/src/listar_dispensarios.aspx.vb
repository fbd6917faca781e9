''' <summary>
''' Lists fuel dispensers in a DataGrid and lets the user edit them, delete them or generate files
''' for them. Page_Load can log the user in from request fields, requires a numeric user number in
''' session, checks permission 91 and, on first load only, builds the listing query, saves it in
''' Session("Sql") and binds it through DoDataBind. Delete saves the station number in CNumEs and
''' asks for confirmation. Mensaje_YesChoosed then deletes the dispenser and logs it in one
''' transaction, then rebinds from Session("Sql"). The grid's Cancel command generates dispenser
''' files.
''' </summary>
Public Class listar_dispensarios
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stored before any check runs, so it is set even when a later step redirects away.
        Session("Action") = "/garretec/gasolinera/config_dispensarios/listar_dispensarios.aspx?algo=0"
        Dim Acceso As AccesoGarretec
        ' Introducir aquí el código de usuario para inicializar la página
        If Request("Bandera") = "1" Then           ' Validar Login
            Acceso = New AccesoGarretec()
            'Comprobar Acceso a la página
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), _
                Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A request with no numeric user number in session, after a failed login or an expired
        ' session, goes to the main page. Redirect ends the request, so nothing below runs.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        ' Refills the label from session on every request, including those that skip the login
        ' block.
        LUsuario.Text = Session("SobreNombre")
        Acceso = New AccesoGarretec()
        ' Permission lookup for code 91. A result of 1 allows access. A result of -1 sends the
        ' user back with three session messages describing the denial. A result of 0 goes to the
        ' error page with the database and server names. Any other value falls through and the
        ' page loads.
        Dim Valor As Integer = Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
        Select Case Valor
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 ' No tiene Privilegio 
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Dispensarios"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                ' Tiene Privilegios
        End Select
        ' The query is built and bound only on first load. On postbacks only Mensaje_YesChoosed
        ' rebinds, using Session("Sql").
        If Not Page.IsPostBack Then
            Dim Sql As String
            Sql = ""
            ' TipoDisp is replaced by its description, and PosCargas counts the dispenser's
            ' loading positions. Impresoras counts the station's printers used by those positions.
            ' When that count is exactly 2, two descriptions are joined: one from an unordered Top
            ' 1 position and one from the highest NumPosCarga. For example, positions 1 and 2
            ' using printers A and B can give "AB". Any other count takes one description, which
            ' is NULL when no printer matches. Rows with NumDispensario 0 or below are left out.
            Sql = "Select NumDispensario, NumEs, Descripcion, DireccionIP, Mac, VersionDISP, VersionCodi, " _
                  + " TipoDisp = (Select Descripcion From TTipoDisp Where TipoDisp = TDispensarios.TipoDisp), " _
                  + "PosCargas=(Select Count(*) From TPosCarga Where NumDispensario = TDispensarios.NumDispensario and NumEs = TDispensarios.NumEs), " _
                  + "Impresoras = (Case When (Select Count(*)  From TImpresoras  Where NumEs = TDispensarios.NumEs and NumImpresora in (Select NumImpresora From TPosCarga Where NumDispensario = TDispensarios.NumDispensario and NumEs = TDispensarios.NumEs))=2 then  " _
                  + "(Select Descripcion From TImpresoras  Where NumEs = TDispensarios.NumEs and NumImpresora in (Select Top 1 NumImpresora From TPosCarga Where NumDispensario = TDispensarios.NumDispensario and NumEs = TDispensarios.NumEs))+ " _
                  + "(Select Descripcion From TImpresoras  Where NumEs = TDispensarios.NumEs and NumImpresora in (Select Top 1 NumImpresora From TPosCarga Where NumDispensario = TDispensarios.NumDispensario and NumEs = TDispensarios.NumEs Order By NumPosCarga Desc))  " _
                  + "Else (Select Descripcion From TImpresoras  Where NumEs = TDispensarios.NumEs and NumImpresora in (Select Top 1 NumImpresora From TPosCarga Where NumDispensario = TDispensarios.NumDispensario and NumEs = TDispensarios.NumEs)) End) " _
                  + "From TDispensarios Where NumDispensario > 0  Order By NumEs, NumDispensario "

            ' Kept in session so Mensaje_YesChoosed can rebind the same listing after a delete.
            Session("Sql") = Sql
            DoDataBind(Sql)
        End If
    End Sub

    ''' <summary>
    ''' Opens its own connection, fills table TDispensarios and binds its default view to the grid.
    ''' A failure to connect or to query redirects to the error page. On a query failure the SQL
    ''' text goes to QuitarCambioDeLinea along with the error description.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        Dim Conexion As String = Application("Conexion")
        Dim Adaptador As SqlClient.SqlDataAdapter
        Dim SQLConexion As SqlClient.SqlConnection = Nothing
        Dim I As Integer
        Dim Ds As DataSet
        Try
            SQLConexion = New SqlClient.SqlConnection(Conexion)
            SQLConexion.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            Adaptador = New SqlClient.SqlDataAdapter(Sql, SQLConexion)
            Ds = New DataSet()
            Adaptador.Fill(Ds, "TDispensarios")
            DatosDispensario.DataSource = Ds.Tables("TDispensarios").DefaultView
            DatosDispensario.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            ' Runs whether the fill succeeded or not.
            SQLConexion.Close()
        End Try

        ' Runs after binding, over the grid's items. Where the numeric text in cell 11 is greater
        ' than zero, cell 9 is emptied so that row shows no buttons there.
        For I = 0 To DatosDispensario.Items.Count - 1
            If CInt(DatosDispensario.Items(I).Cells(11).Text) > 0 Then
                ' no mostrar botones
                DatosDispensario.Items(I).Cells(9).Text = ""
            End If
        Next
    End Sub

    Private Sub DatosDispensario_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosDispensario.EditCommand
        ' Cells hold text, so this is a string comparison. "7" and "10" pass because their first
        ' character sorts after "0", while "", "0" and "-1" do not. Rows that pass open the edit
        ' page with the dispenser and station numbers.
        If e.Item.Cells(0).Text > "0" Then
            Response.Redirect("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=" + e.Item.Cells(0).Text + "&NumEs=" + e.Item.Cells(1).Text)
        End If
    End Sub

    Private Sub DatosDispensario_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosDispensario.DeleteCommand
        If e.Item.Cells(0).Text > "0" Then
            ' The station number is kept in the CNumEs label for the confirmation's postback. The
            ' dispenser number goes to the confirmation as its key, and the trimmed description
            ' from cell 2 is shown.
            CNumEs.Text = e.Item.Cells(1).Text
            Mensaje.ShowConfirmation("Esta seguro que desea eliminar el Dispensario " + Trim(e.Item.Cells(2).Text), e.Item.Cells(0).Text, True, False)
        End If
    End Sub


    ''' <summary>
    ''' The delete and the log entry share one transaction on one command, so both are committed or
    ''' the transaction is rolled back. Parameters are cleared before each statement because the
    ''' same SqlCommand is reused.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        Dim Conexion As String = Application("Conexion")
        Dim Sql As String
        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim SQLConexion As SqlClient.SqlConnection = Nothing
        Dim Sqlcommand As New SqlClient.SqlCommand
        Dim Transaccion As SqlClient.SqlTransaction

        Sql = ""
        Try
            SQLConexion = New SqlClient.SqlConnection(Conexion)
            SQLConexion.Open()
            Transaccion = SQLConexion.BeginTransaction("BajaEmpresa")
            Sqlcommand.Connection = SQLConexion
            Sqlcommand.Transaction = Transaccion
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Key is used as the dispenser number, and CNumEs holds the station number saved by
            ' the delete command.
            Sql = "Delete From TDispensarios Where NumDispensario = @NumDispensario and NumEs = @NumEs"
            Sqlcommand.CommandText = Sql
            Sqlcommand.Parameters.Clear()
            Sqlcommand.Parameters.AddWithValue("@NumDispensario", Key)
            Sqlcommand.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Sqlcommand.ExecuteNonQuery()

        Catch
            ' On a failed delete the transaction is rolled back and the connection closed before
            ' redirecting, with the key as the error reference.
            Transaccion.Rollback()
            SQLConexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=200&ref=" + Key)
        End Try

        Try
            Sql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumDispensario, Descripcion) Values (@NumUsuarioGarretec, @NumEs, @NumDispensario,'Baja de Dispensario')"
            Sqlcommand.CommandText = Sql
            Sqlcommand.Parameters.Clear()
            ' The log row records which session user removed which dispenser from which station.
            Sqlcommand.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            Sqlcommand.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Sqlcommand.Parameters.AddWithValue("@NumDispensario", Key)
            Sqlcommand.ExecuteNonQuery()

        Catch
            ' A failed log insert undoes the delete as well.
            Transaccion.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=118&ref=&error=" + Err.Description + "&sql" + Sql)
        End Try

        Try
            ' Commit makes both statements permanent, and the connection is closed whether it
            ' succeeds or not.
            Transaccion.Commit()
        Catch
            Transaccion.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=220&ref=" + Key + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            SQLConexion.Close()
        End Try

        ' Rebinds with the query saved on first load so the deleted row leaves the grid.
        DoDataBind(Session("Sql"))

    End Sub

    Private Sub BtnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlta.Click
        Response.Redirect("/garretec/gasolinera/config_dispensarios/alta_dispensario.aspx")
    End Sub

    ''' <summary>
    ''' The grid's Cancel command writes dispenser files rather than cancelling an edit. The same
    ''' string comparison as the edit command decides which rows act.
    ''' </summary>
    Private Sub DatosDispensario_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosDispensario.CancelCommand
        If e.Item.Cells(0).Text > "0" Then

            Dim Conexion As String = Application("Conexion")
            Dim Sql As String
            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim SQLConexion As SqlClient.SqlConnection = Nothing
            Dim Sqlcommand As New SqlClient.SqlCommand
            Dim Inicio As DateTime
            Sql = ""
            Try
                SQLConexion = New SqlClient.SqlConnection(Conexion)
                SQLConexion.Open()
                Sqlcommand.Connection = SQLConexion
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try
            Try
                ' isnull turns missing products and hose numbers into 0, so the CInt checks below
                ' treat an absent hose as not configured.
                Sql = "Select " + vbTab + "NumPosCarga, Producto1=isnull(Producto1, 0), Producto2=isnull(Producto2, 0), " _
              + "NumManguera1=isnull(NumManguera1, 0), NumManguera2 = isnull(NumManguera2, 0) From TPosCarga Where " + vbTab + "NumDispensario = @NumDispensario and NumEs = @NumEs"
                Sqlcommand.CommandText = Sql
                Sqlcommand.Parameters.AddWithValue("@NumDispensario", e.Item.Cells(0).Text)
                Sqlcommand.Parameters.AddWithValue("@NumEs", e.Item.Cells(1).Text)
                Registro = Sqlcommand.ExecuteReader()
                ' For each loading position, one file is generated for each hose whose number is
                ' above zero, passing its product, the target folder, the connection string and
                ' the station number. After each hose slot, whether generated or not, the loop
                ' spins until one second has passed. So each position takes about two seconds, and
                ' three positions hold the request for about six seconds.
                Do While Registro.Read
                    If CInt(Registro("NumManguera1")) > 0 Then
                        corre_garretec.GenerarArchivoDispensarios(e.Item.Cells(0).Text, Registro("NumPosCarga"), Registro("NumManguera1"), Registro("Producto1"), Application("FolderArchivosGARRETEC"), Application("Conexion"), e.Item.Cells(1).Text, Server)
                    End If
                    Inicio = Now()
                    Do While Now() < DateAdd(DateInterval.Second, 1, Inicio)
                    Loop
                    If CInt(Registro("NumManguera2")) > 0 Then
                        corre_garretec.GenerarArchivoDispensarios(e.Item.Cells(0).Text, Registro("NumPosCarga"), Registro("NumManguera2"), Registro("Producto2"), Application("FolderArchivosGARRETEC"), Application("Conexion"), e.Item.Cells(1).Text, Server)
                    End If
                    Inicio = Now()
                    Do While Now() < DateAdd(DateInterval.Second, 1, Inicio)
                    Loop
                Loop
                ' Shown only after every position has been processed. An error in the loop
                ' redirects to the error page instead.
                Mensaje.ShowMessage("Archivos Generados")
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Finally
                ' Closes the connection whether generation succeeded or not.
                SQLConexion.Close()
            End Try

        End If
    End Sub
End Class
