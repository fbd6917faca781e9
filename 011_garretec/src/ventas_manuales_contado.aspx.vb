' Records a manual cash sale of a product by volume. On first load the page checks the session,
' optionally logging in from request values, checks privilege 69, and fills the product list from
' TProductos with values encoded as product#type. Accepting the form opens one connection and
' transaction, reads the station number, creates the VentaManualContado stored procedure if
' sysobjects lacks it, and executes it with the entered volume, product and print flag. After
' commit it stores a summary of the sale in Session("UltimoMovimiento"), shows it, clears the
' volume box and returns focus to it for the next sale. Database failures redirect to the page
' held in Application("PaginaError").
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Partial Class gasolinera_operacion_ventascombustibles_ventas_manuales_contado
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Runs on every request, postbacks included, before the click handlers, so the session and
    ''' privilege checks also guard the Accept and Cancel clicks.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PPermiso As Short
        Session("Action") = "/garretec/gasolinera/movimientos/movimiento.aspx?algo=0"
        ' When Bandera is 1 the credentials in the request are validated and the resulting user
        ' number, nickname and station are stored in session; otherwise the existing session
        ' values are used as they are.
        If Request("Bandera") = "1" Then
            Dim InicioSesion As New AccesoGarretec
            InicioSesion.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))

            Session("Usuario_GARRETEC") = InicioSesion.NumUsuarioGARRETEC
            Session("SobreNombre") = InicioSesion.SobreNombre
            Session("NumEs") = Request("NumEs")
        End If
        ' A user number that is not numeric, for example one never set, sends the user to the
        ' login page; Response.Redirect ends the response here, so nothing below runs.
        If Not (IsNumeric(Session("Usuario_GARRETEC"))) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        Dim ValidarPermiso As New AccesoGarretec
        PPermiso = ValidarPermiso.Permiso(Application("Conexion"), CInt(Session("Usuario_GARRETEC")), 69) 'Identificar Numero de privilegio
        ' Permiso is handled as 0, -1 or 1: 0 goes to the error page, -1 stores three messages in
        ' session and redirects with mensaje=1, and 1 falls through to the rest of the page.
        Select Case PPermiso
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Cambios de Precio"
                Session("mensaje3") = "Opcion: Manejo de Productos"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        If Not Page.IsPostBack Then
            Dim cnConexion As SqlConnection = Nothing
            Dim adaptador As SqlDataAdapter = Nothing
            Dim Ds As New DataSet()
            Dim SqlString As String = ""
            Dim CadenaConexion As String = Application("Conexion")

            Try
                cnConexion = New SqlConnection(CadenaConexion)
                cnConexion.Open()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try

                ' Each value is built as product number, '#', type, so product 15 of type 3 gives
                ' '15#3', which BtnAceptar_Click splits back apart. Rows with Producto 0 or below
                ' or with Tipo 1 are left out, and the list is ordered by type descending, then
                ' description.
                SqlString = "Select Producto=LTrim(RTrim(Str(Producto)))+'#'+LTrim(RTrim(Str(Tipo))), Descripcion From TProductos Where Producto > 0 and Tipo not in (1) Order by Tipo Desc, Descripcion"
                adaptador = New SqlDataAdapter(SqlString, cnConexion)
                adaptador.Fill(Ds, "TProductos")

                CProducto.DataTextField = "Descripcion"
                CProducto.DataValueField = "Producto"
                CProducto.DataSource = Ds.Tables("TProductos").DefaultView
                CProducto.DataBind()

            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=28&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            Finally
                ' Runs whether the bind succeeded or not, so the connection opened above is closed
                ' before the page renders.
                cnConexion.Close()
                cnConexion = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' All statements below share the command, connection and transaction opened here; only the
    ''' final Commit makes the stock, movement and print rows permanent.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim cnConexion As SqlConnection = Nothing
        Dim Comando As New SqlCommand
        Dim Lector As SqlDataReader = Nothing
        Dim SqlString As String = ""
        Dim CadenaConexion As String = Application("Conexion")

        Dim NumEs As Integer
        Dim NumProducto As String
        Dim Producto As Array
        Dim Tipo As String
        Dim Existe As Boolean
        Dim Trans As SqlTransaction = Nothing

        ' The selected value is split on '#': '15#3' gives NumProducto '15' and type '3'; only the
        ' product number is sent to the procedure.
        Producto = Split(CProducto.SelectedItem.Value, "#")
        NumProducto = Producto(0)
        Tipo = Producto(1)
        If Tipo = "1" Then
            Tipo = "10"
        Else
            Tipo = "20"
        End If


        Try
            cnConexion = New SqlConnection(CadenaConexion)
            cnConexion.Open()
            Trans = cnConexion.BeginTransaction
            Comando.Connection = cnConexion
            Comando.Transaction = Trans
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The station number passed to the procedure comes from the first row this query
            ' returns, not from the session value set at login.
            SqlString = "Select NumEs From TEstaciones Where NumEs > 0"
            Comando.CommandText = SqlString
            Lector = Comando.ExecuteReader()
            Lector.Read()
            NumEs = Trim(Lector.Item("NumEs"))
            Lector.Close()
        Catch
            If Lector IsNot Nothing Then Lector.Close()
            Trans.Rollback()
            cnConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=" & Session("adaptador") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' The checkbox becomes 1 or 0 because the procedure queues a print job only when @Imprimir
        ' equals 1.
        Dim Imprimir As Integer = 0
        If ChkImprimirNota.Checked Then
            Imprimir = 1
        End If

        Try
            ' sysobjects is checked for the procedure by name so it is created once per database;
            ' later clicks go straight to the Exec.
            SqlString = "Select id From sysobjects where name = 'VentaManualContado' "
            Comando.CommandText = SqlString
            Lector = Comando.ExecuteReader()
            If Lector.Read Then
                'El procedimiento almacenado ya existe
                Existe = True
                Lector.Close()
            Else
                Existe = False
                Lector.Close()
                ' The procedure reads the product price, sets Monto to volume times price (3 at
                ' 20.5 gives 61.5), subtracts the volume from stock of exhibitor 1 at the station,
                ' and records the remaining stock as Totalizador. It inserts a movement of TipoMov
                ' 2 with IEPS from dbo.IEPS for the current date, points NumMovFact at the new
                ' movement's own identity, and when @Imprimir is 1 adds a pending print on printer
                ' 1 for the amount.
                SqlString = "CREATE PROCEDURE [dbo].[VentaManualContado] (@NumES int, @Usuario int, @Volumen float, @producto int, @Imprimir int) AS DECLARE @Saldo float, @SaldoAnt float," & _
                            vbTab & "@Monto float, @Precio float, @Totalizador float, @Existencia float," & _
                            vbTab & "@NumCorteTurno int," & _
                            vbTab & "@NumMov int " & _
                            "Begin  " & _
                            vbTab & "Select @Precio = Precio " & _
                            "   From TProductos " & _
                            "   Where Producto = @Producto " & _
                            vbTab & "Set @NumCorteTurno = 0 " & _
                            vbTab & "Set @Monto = @Volumen * @Precio " & _
                            "   Update TExistenciasProductos " & _
                            "   Set Existencia = Existencia - @volumen " & _
                            "   Where NumEs = @NumEs and NumExhibidorProductos = 1 and Producto = @Producto " & _
                            vbTab & "Select @Totalizador = Existencia " & _
                            "    From TExistenciasProductos " & _
                            "    Where NumEs = @NumEs and NumExhibidorProductos = 1 and Producto = @Producto " & _
                            "   Insert Into TMovs (NumES, Numusuario, NumEmpresa, TipoMov, Descripcion" & _
                            "           , SaldoAnt, Saldo, Monto , Producto , Volumen , Precio , Totalizador , IEPS) " & _
                            "    Values (" & _
                            "           @NumES,@Usuario  , 0         , 2      , 'Venta Contado Manual', 0       , 0    , @Monto, @Producto, @Volumen, @Precio, @Totalizador, dbo.IEPS(GetDate(), @Producto))  " & _
                            vbTab & "Select @NumMov = @@identity " & _
                            "   Update TMovs " & _
                            "   Set NumMovFact = @NumMov " & _
                            "   Where NumMov = @NumMov " & _
                            "   if @Imprimir = 1 " & _
                            "       Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (@NumES, @NumMov, 1, @Monto) " & _
                            "   Return " & _
                            "END"
                Comando.CommandText = SqlString
                Comando.ExecuteNonQuery()
            End If


        Catch ex As Exception

        End Try

        Try
            ' DateFormat dmy is set in the same batch as the Exec; the volume text is passed as
            ' typed and SQL Server converts it to the procedure's float parameter.
            SqlString = "Set DateFormat dmy" & _
            " Exec VentaManualContado @NumEs, @Usuario, @Volumen, @Producto, @Imprimir"
            Comando.CommandText = SqlString
            ' Clearing first keeps the reused command's parameter list to just these five.
            Comando.Parameters.Clear()
            Comando.Parameters.AddWithValue("@NumEs", NumEs)
            Comando.Parameters.AddWithValue("@Usuario", Session("Usuario_GARRETEC").ToString)
            Comando.Parameters.AddWithValue("@Volumen", CVolumen.Text)
            Comando.Parameters.AddWithValue("@Producto", NumProducto)
            Comando.Parameters.AddWithValue("@Imprimir", Imprimir)
            Comando.ExecuteNonQuery()
        Catch
            Trans.Rollback()
            cnConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=923&error=" & encripta.QuitarCambioDeLinea(Err.Description, SqlString))
        End Try
        ' Commit is reached only after the Exec succeeded, since failures above redirect and end
        ' the response; the connection is closed in Finally either way.
        Try
            Trans.Commit()
        Catch
            Trans.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=501&error=" & encripta.QuitarCambioDeLinea(Err.Description, SqlString))
        Finally
            cnConexion.Close()
            cnConexion = Nothing
        End Try


        ' The summary is built from the text box before it is cleared, e.g. 'Venta Manual Contado:
        ' Volumen:40, Producto:' followed by the product description.
        Session("UltimoMovimiento") = "Venta Manual Contado: Volumen:" & CVolumen.Text & ", Producto:" & CProducto.SelectedItem.Text
        LUltimoMovimiento.Text = Session("UltimoMovimiento")
        CVolumen.Text = ""
        Javascript.SetFocusControl("CVolumen", Page)
    End Sub

    ''' <summary>
    ''' Leaves without saving; nothing from the form is written.
    ''' </summary>
    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/garretec/garretec.aspx")
    End Sub

End Class
