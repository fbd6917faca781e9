' An ASP.NET page for registering a new workstation: it checks the user's session and privilege
' 91, then fills a station list and two invoice-series lists. Changing the station reloads both
' series lists. Changing either series list rebinds the other without the chosen series, so the
' two cannot match, and keeps the other list's earlier choice when it is still listed. Accepting
' inserts the workstation, reads its identity and writes a log row, all in one transaction, then
' goes to the list page. Database failures redirect to Application("PaginaError"), passing the
' error text and the SQL through QuitarCambioDeLinea.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.DateAndTime

Public Class alta_estacion_trabajo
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
        'Introducir aquí el código de usuario para inicializar la página
        Dim Cmd As SqlCommand
        Dim Dr As SqlDataReader
        Dim SQLString As String
        Dim StrConn As String

        ' Set on every request, postbacks included, so it always points back to this page with the
        ' fixed query string.
        Session("Action") = "/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx?algo=0" 'para evitar doble envio

        ' When the request comes from the login form, the credentials are validated first. The
        ' user number and nickname are stored in session before the numeric check below, so that
        ' check tests whatever number validation produced.
        If Request("Bandera") = "1" Then        'Viene de login
            Dim UsuarioGarretec As New AccesoGarretec
            UsuarioGarretec.ValidarUsuarioGARRETEC(Application("Conexion"), _
                    Request("CSobreNombre"), _
                    Request("CClave"), _
                    Request("NumEs"))

            Session("Usuario_GARRETEC") = UsuarioGarretec.NumUsuarioGARRETEC
            Session("SobreNombre") = UsuarioGarretec.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        'verifica que el usuario ya se encuentre validado
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            ' Response.Redirect with a single argument ends the response, so nothing after it runs
            ' for a user without a numeric session number.
            Response.Redirect("/garretec/garretec.aspx?session=1")     'Página que indica elúsuario que necesita identificarse
        End If
        LUsuario.Text = Session("SobreNombre")
        'Verifica que el usuario tenga privilegios suficientes para modificar la información.
        Dim Permiso As New AccesoGarretec
        ' Privilege 91 is checked on each request. A return of 0 goes to the error page and -1
        ' goes to the denial message page. Case 1 is empty, so 1 or any other value, for example
        ' 2, lets the page continue.
        Select Case Permiso.Permiso(Application("Conexion"), CInt(Session("Usuario_GARRETEC")), 91)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                ' These three session messages are read by the page at
                ' /garretec/garretec.aspx?mensaje=1.
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Configuracion de estacion"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        'Leer para despliegue
        Dim cn As SqlConnection
        ' The connection is opened on every request, but it is used only on the first load. It is
        ' closed at the end of Page_Load in both cases.
        cn = Nothing
        'abre conexion a la base
        Cmd = New SqlCommand
        Dr = Nothing
        SQLString = ""
        StrConn = Application("Conexion")
        Try
            cn = New SqlConnection(StrConn)
            cn.Open()
            Cmd.Connection = cn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Lists are bound only on the first request. On postbacks the dropdowns keep their items
        ' from the previous request, and the selection handlers rebind them.
        If Not Page.IsPostBack Then
            Try
                ' NumEs > 0 leaves out station 0, which the series queries treat as shared by all
                ' stations. Ordering by Siglas decides which station is item 0 and so which series
                ' fill the lists below.
                SQLString = "Select NumEs, Siglas From TEstaciones Where NumEs > 0 Order By Siglas"
                Cmd.CommandText = SQLString
                Dr = Cmd.ExecuteReader
                CNumEs.DataSource = Dr
                CNumEs.DataBind()
                Dr.Close()
            Catch
                cn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
            End Try
            Try
                SQLString = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact " & _
                "Where NumEs = 0 "
                ' Series with NumEs 0 are offered for every station. The first listed station's
                ' own series are added whenever at least one station is listed.
                If CNumEs.Items.Count > 0 Then
                    SQLString = SQLString & " or NumEs = @NumEs"
                    ' Item 0 is used because no choice exists yet on first load, and it is the
                    ' station the dropdown shows by default.
                    Cmd.Parameters.AddWithValue("@NumEs", CNumEs.Items.Item(0).Value.ToString)
                End If
                SQLString = SQLString & " Order By Descripcion"
                Cmd.CommandText = SQLString
                ' A data reader can be bound only once, so the same command is run again for the
                ' second list. Both lists get identical items. Each reader must be closed before
                ' the next ExecuteReader on this connection.
                Dr = Cmd.ExecuteReader
                CNumSerie1.DataSource = Dr
                CNumSerie1.DataBind()
                Dr.Close()
                Dr = Cmd.ExecuteReader
                CNumSerie2.DataSource = Dr
                CNumSerie2.DataBind()
                Dr.Close()
            Catch
                cn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
            End Try
        End If
        ' Reached on postbacks as well, where the connection was opened but not used.
        cn.Close()


    End Sub

    ''' <summary>
    ''' Saves the new workstation with the chosen station and series, records the save in
    ''' TBitacoraGarretec, then returns to the list.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim Cmd As SqlCommand
        Dim Cnn As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim NumCuenta As Integer
        Dim Tran As SqlTransaction
        Cmd = New SqlCommand
        Dim SQLString As String = ""
        Dim StrConn As String = Application("Conexion")
        Try
            'abre conexion a la base
            Cnn = New SqlConnection(StrConn)
            Cnn.Open()
            ' The transaction groups the workstation insert and the log insert, so a failure in
            ' either step rolls back both.
            Tran = Cnn.BeginTransaction()
            Cmd.Connection = Cnn
            Cmd.Transaction = Tran
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            SQLString = "Insert Into TEstacionesTrabajo (NumEs, NombreMaquina, Descripcion, " & _
                "NumSerie1, NumSerie2) Values (" & _
                "@NumEs, @NombreMaquina, @Descripcion, @NumSerie1, @NumSerie2) "
            Cmd.CommandText = SQLString
            ' One command object runs all three statements, so its parameters are cleared before
            ' each one.
            Cmd.Parameters.Clear()
            ' Values are sent as strings taken from the selected items. If a list has no items,
            ' SelectedItem is Nothing, the catch rolls back, and the user sees the error page.
            Cmd.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value.ToString)
            Cmd.Parameters.AddWithValue("@NombreMaquina", CNombreMaquina.Text)
            Cmd.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            Cmd.Parameters.AddWithValue("@NumSerie1", CNumSerie1.SelectedItem.Value.ToString)
            Cmd.Parameters.AddWithValue("@NumSerie2", CNumSerie2.SelectedItem.Value.ToString)
            Cmd.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cnn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        End Try
        'Leer el identity
        Try
            ' Must run on the same connection and transaction right after the insert. @@IDENTITY
            ' returns the last identity value generated in this connection's session, in any
            ' scope.
            Cmd.CommandText = "Select @@IDENTITY as ident"
            Cmd.Parameters.Clear()
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            ' The object returned by Item is converted implicitly to Integer. For example, an
            ' identity of 42 returned as a decimal becomes 42.
            NumCuenta = Dr.Item("ident")
            Dr.Close()
        Catch
            ' The reader may still be open if Read or Item failed. An open reader blocks other
            ' commands on the connection, so it is closed before the rollback.
            If Dr IsNot Nothing Then Dr.Close()
            Tran.Rollback()
            Cnn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        End Try

        'Inserta en bitacora
        Try
            ' The description text is fixed. NumEstacionTrabajo takes the identity read above,
            ' which links the log row to the new workstation.
            SQLString = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, " & _
            "NumEs, NumEstacionTrabajo, " & _
            "Descripcion) " & _
            "Values (" & _
            "@NumUsuarioGarretec," & _
            "@NumEs, " & _
            "@NumEstacionTrabajo,'Alta de Estacion Trabajo')"
            Cmd.CommandText = SQLString
            Cmd.Parameters.Clear()
            ' The key differs in case from "Usuario_GARRETEC" in Page_Load, but ASP.NET session
            ' keys are case-insensitive, so both refer to the same value.
            Cmd.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            Cmd.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value.ToString)
            Cmd.Parameters.AddWithValue("@NumEstacionTrabajo", NumCuenta)
            Cmd.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cnn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        End Try
        'commitea la transacción
        Try
            ' Finally closes the connection whether Commit succeeds or the rollback path
            ' redirects.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?err=145&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        Finally
            Cnn.Close()
        End Try
        ' Reached only after a successful commit, because each earlier failure redirects and ends
        ' the response.
        Response.Redirect("/garretec/gasolinera/estacionestrabajo/listar_estaciones_trabajo.aspx")

    End Sub


    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/garretec/gasolinera/estacionestrabajo/listar_estaciones_trabajo.aspx")

    End Sub

    ''' <summary>
    ''' Copies the REMOTE_HOST server variable, the client host as the web server reports it, into
    ''' the machine name box. It may be an IP address rather than a name.
    ''' </summary>
    Private Sub BtnLeer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeer.Click
        CNombreMaquina.Text = Request.ServerVariables("REMOTE_HOST")
    End Sub

    ''' <summary>
    ''' Rebinds CNumSerie2 from the selected station's series plus the shared NumEs = 0 series,
    ''' leaving out the series just chosen in CNumSerie1.
    ''' </summary>
    Private Sub CNumSerie1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumSerie1.SelectedIndexChanged
        Dim Ds As DataSet
        Dim StrConn As String
        Dim Cnn As SqlConnection = Nothing
        Dim DaSeries As SqlDataAdapter
        Dim SelSeries As Integer
        Dim SQLString As String = ""
        StrConn = Application("Conexion")
        Try
            'abre conexion a la base
            Cnn = New SqlConnection(StrConn)
            Cnn.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Ds = New DataSet
        Try
            'Obtener los datos del DropDownList CNumSerie1
            'y filtrarlos en CNumSerie2
            SelSeries = CInt(CNumSerie2.SelectedItem.Value)
            SQLString = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact " & _
                "Where (NumEs = @NumEs or NumEs = 0) "
            ' The string value is compared numerically with 0, and 0 means no exclusion. For
            ' example, choosing series 5 appends "and NumSerie not in (@NumSerie)" with 5, while
            ' choosing 0 leaves the list unfiltered. The @NumSerie parameter is added in both
            ' cases.
            If CNumSerie1.SelectedItem.Value <> 0 Then
                SQLString = SQLString & "and NumSerie not in (@NumSerie)"
            Else
            End If
            DaSeries = New SqlDataAdapter(SQLString, Cnn)
            DaSeries.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            DaSeries.SelectCommand.Parameters.AddWithValue("@NumSerie", CNumSerie1.SelectedItem.Value)
            DaSeries.Fill(Ds, "TSeriesFact")

            'Filtrar los datos de CNumSerie1 en CNumSerie2
            CNumSerie2.DataTextField = "Descripcion"
            CNumSerie2.DataValueField = "NumSerie"
            CNumSerie2.DataSource = Ds.Tables("TSeriesFact").DefaultView
            CNumSerie2.DataBind()
            ' If the saved value was the excluded series, FindByValue returns Nothing and IndexOf
            ' gives -1, so nothing stays selected. For example, if CNumSerie2 held 5 and 5 is then
            ' picked in CNumSerie1, series 5 disappears from CNumSerie2.
            CNumSerie2.SelectedIndex = CNumSerie2.Items.IndexOf(CNumSerie2.Items.FindByValue(CStr(SelSeries)))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=59&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        Finally
            Cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the CNumSerie1 handler: rebinds CNumSerie1 without the series chosen in
    ''' CNumSerie2, and restores CNumSerie1's earlier choice when it is still listed.
    ''' </summary>
    Private Sub CNumSerie2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumSerie2.SelectedIndexChanged
        Dim Ds As DataSet
        Dim StrConn As String
        Dim Cnn As SqlConnection = Nothing
        Dim DaSeries As SqlDataAdapter
        Dim SelSeries As Integer
        Dim SQLString As String = ""

        StrConn = Application("Conexion")
        Try
            'abre conexion a la base
            Cnn = New SqlConnection(StrConn)
            Cnn.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Ds = New DataSet
        Try
            'Obtener los datos del DropDownList CNumSerie2
            'y filtrarlos en CNumSerie1
            SelSeries = CInt(CNumSerie1.SelectedItem.Value)
            SQLString = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact " & _
                "Where (NumEs = @NumEs or NumEs = 0) "
            ' As in the other handler, 0 in CNumSerie2 leaves CNumSerie1 unfiltered.
            If CNumSerie2.SelectedItem.Value <> 0 Then
                SQLString = SQLString & "and NumSerie not in (@NumSerie)"
            Else
            End If
            DaSeries = New SqlDataAdapter(SQLString, Cnn)
            DaSeries.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            DaSeries.SelectCommand.Parameters.AddWithValue("@NumSerie", CNumSerie2.SelectedItem.Value.ToString)
            DaSeries.Fill(Ds, "TSeriesFact")
            'Filtrar los datos de CNumSerie2 en CNumSerie1
            CNumSerie1.DataTextField = "Descripcion"
            CNumSerie1.DataValueField = "NumSerie"
            CNumSerie1.DataSource = Ds.Tables("TSeriesFact").DefaultView
            CNumSerie1.DataBind()
            ' Returns -1 when the earlier CNumSerie1 choice was just excluded, so nothing stays
            ' selected.
            CNumSerie1.SelectedIndex = CNumSerie1.Items.IndexOf(CNumSerie1.Items.FindByValue(CStr(SelSeries)))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=59&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        Finally
            Cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A station change reloads both series lists with that station's series plus the shared NumEs
    ''' = 0 series. No exclusion is applied, so both lists get identical items and earlier series
    ''' choices are not restored.
    ''' </summary>
    Private Sub CNumEs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumEs.SelectedIndexChanged
        Dim Da As SqlDataAdapter
        Dim Ds As DataSet
        Dim StrConn As String
        Dim Cnn As SqlConnection = Nothing
        Dim SQLString As String = ""

        StrConn = Application("Conexion")
        Try
            'abre conexion a la base
            Cnn = New SqlConnection(StrConn)
            Cnn.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=" + "Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Ds = New DataSet
        Try

            SQLString = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact " & _
                "Where (NumEs = @NumEs or NumEs = 0)"
            Da = New SqlDataAdapter(SQLString, Cnn)
            Da.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            Da.Fill(Ds, "TSeriesFact")
            CNumSerie1.DataTextField = "Descripcion"
            CNumSerie1.DataValueField = "NumSerie"
            ' Both lists bind to the same DefaultView, and each DataBind copies the rows into its
            ' own items.
            CNumSerie1.DataSource = Ds.Tables("TSeriesFact").DefaultView
            CNumSerie1.DataBind()
            CNumSerie2.DataTextField = "Descripcion"
            CNumSerie2.DataValueField = "NumSerie"
            CNumSerie2.DataSource = Ds.Tables("TSeriesFact").DefaultView
            CNumSerie2.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=59&error=" + QuitarCambioDeLinea(Err.Description, SQLString))
        Finally
            Cnn.Close()
        End Try
    End Sub

End Class
