Imports System.Data.SqlClient

''' <summary>
''' Code-behind page for editing one work station (a machine record tied to a station `NumEs`).
''' `Page_Load` fills the form from `TEstacionesTrabajo` on first load. `BtnAceptar_Click` saves the
''' changes. The three `SelectedIndexChanged` handlers rebuild the invoice-series lists when the
''' user changes the station or either series.
''' </summary>
Public Class estacion_trabajo
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTA: el Diseñador de Web Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Web Forms.  
    'No lo modifique con el editor de código.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stores this page's own address in session on every request, before any login or
        ' permission check runs.
        Session("Action") = "/garretec/gasolinera/estacionestrabajo/estacion_trabajo.aspx?algo=0"
        ' When `Bandera` is 1 the request carries a nickname, password and station number, so the
        ' user is validated here and the resulting user number and nickname are written to session
        ' for later requests.
        If Request("Bandera") = "1" Then
            'Loguear el Usuario
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        'Validar que exista el usuario
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")

        'Explotar Tipo de Usuario
        Dim Datos As New AccesoGarretec
        ' Option 91 is checked against the user's rights: 0 sends the user to the error page with
        ' the database and server names, -1 stores three message lines in session and returns to
        ' the main page, and 1 continues; any other value also falls through and continues.
        Select Case Datos.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Configuracion de estacion"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                'Usuario con privilegios de acceso
        End Select

        'LLenar los DrobDownLists
        Dim lcCmd As New SqlCommand
        Dim lConn As SqlConnection = Nothing
        Dim lrs As SqlDataReader = Nothing
        Dim lQuery As String = ""
        Dim lConnectionString As String = Application("Conexion")
        ' The connection is opened on every load, postbacks included, and closed at the end of
        ' `Page_Load`; if opening fails the user is redirected to the error page with the database
        ' and server names.
        Try
            lConn = New SqlConnection(lConnectionString)
            lConn.Open()
            lcCmd.Connection = lConn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' On postbacks the drop-down lists and text boxes keep their contents through view state,
        ' so the lists and the record are read only on the first request.
        If Not Page.IsPostBack Then
            CNumEstacionTrabajo.Text = Request("NumEstacionTrabajo")
            ' `CNumEsAnt` keeps the station number the record had when the page opened; the save
            ' uses it to find the row even if the user picks another station in `CNumEs`.
            CNumEsAnt.Text = Request("NumEs")

            Try
                lQuery = "Select NumEs, Siglas From TEstaciones Where NumEs > 0 Order By Siglas"
                lcCmd.CommandText = lQuery
                lrs = lcCmd.ExecuteReader()
                CNumEs.DataSource = lrs
                CNumEs.DataBind()
                lrs.Close()
            Catch
                lConn.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
            End Try

            Try
                ' Series rows with `NumEs = 0` are offered for every station alongside the
                ' station's own; `Str()` turns `NumFacturaSerie` into right-aligned text, so each
                ' item reads as the description followed by the padded number.
                lQuery = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumEs = 0  or NumEs = @NumEs Order By Descripcion"
                lcCmd.CommandText = lQuery
                ' The same command object is reused for every query on this page, so parameters
                ' left from the previous statement must be cleared before new ones are added.
                lcCmd.Parameters.Clear()
                lcCmd.Parameters.AddWithValue("@NumEs", CNumEsAnt.Text)
                lrs = lcCmd.ExecuteReader()
                CNumSerie1.DataSource = lrs
                CNumSerie1.DataBind()
                lrs.Close()

                ' A data reader is forward-only and is used up by the first bind, so the identical
                ' query is run a second time to fill the second series list.
                lrs = lcCmd.ExecuteReader()
                CNumSerie2.DataSource = lrs
                CNumSerie2.DataBind()
                lrs.Close()
            Catch
                lConn.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
            End Try

            Try
                lQuery = "Select NombreMaquina, Descripcion, NumSerie1, NumSerie2 From TEstacionesTrabajo Where NumEstacionTrabajo = @NumEstacionTrabajo and NumEs = @NumEs"
                lcCmd.CommandText = lQuery
                lcCmd.Parameters.Clear()
                lcCmd.Parameters.AddWithValue("@NumEstacionTrabajo", CNumEstacionTrabajo.Text)
                lcCmd.Parameters.AddWithValue("@NumEs", CNumEsAnt.Text)
                ' If no row matches, `Read` returns False and reading the columns throws, which
                ' sends the user to the error page through the catch below.
                lrs = lcCmd.ExecuteReader()
                lrs.Read()
                CNombreMaquina.Text = Trim(lrs("NombreMaquina"))
                CDescripcion.Text = Trim(lrs("Descripcion"))
                ' `FindByValue` returns Nothing when the stored series is not in the list;
                ' `IndexOf(Nothing)` then gives -1, which leaves the drop-down with no explicit
                ' selection.
                CNumSerie1.SelectedIndex = CNumSerie1.Items.IndexOf(CNumSerie1.Items.FindByValue(lrs("NumSerie1")))
                CNumSerie2.SelectedIndex = CNumSerie2.Items.IndexOf(CNumSerie2.Items.FindByValue(lrs("NumSerie2")))
                CNumEs.SelectedIndex = CNumEs.Items.IndexOf(CNumEs.Items.FindByValue(CNumEsAnt.Text))
            Catch
                lConn.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
            End Try
        End If

        lConn.Close()
    End Sub

    ''' <summary>
    ''' Saves the edited station and writes an audit row in one transaction, so either both
    ''' statements take effect or neither does; on success the user returns to the station list.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        'Inicializar la conexion
        Dim lTran As SqlTransaction = Nothing
        Dim lCmd As New Data.SqlClient.SqlCommand
        Dim lConn As SqlConnection = Nothing
        Dim lrs As SqlDataReader = Nothing
        Dim lQuery As String = ""
        Dim lConnectionString As String = Application("Conexion")
        Try
            lConn = New SqlConnection(lConnectionString)
            lConn.Open()
            lTran = lConn.BeginTransaction()
            lCmd.Connection = lConn ' una conexion debe existir. 
            ' A command on a connection with an open local transaction must be enlisted in it, or
            ' `ExecuteNonQuery` throws.
            lCmd.Transaction = lTran
        Catch
            If lConn IsNot Nothing Then lConn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The row is located by the work-station number plus the old station `@NumEsAnt`,
            ' because `NumEs` itself may be changed by this same update when the user moves the
            ' machine to another station.
            lQuery = "Update TEstacionesTrabajo Set " & _
                                      "  NombreMaquina = @NombreMaquina" & _
                                      ", Descripcion = @Descripcion" & _
                                      ", NumSerie1 = @NumSerie1" & _
                                      ", NumSerie2 = @NumSerie2" & _
                                      ", NumEs = @NumEs" & _
                      " Where NumEstaciontrabajo = @NumEstacionTrabajo and NumEs = @NumEsAnt"
            lCmd.CommandText = lQuery
            lCmd.Parameters.Clear()
            lCmd.Parameters.AddWithValue("@NombreMaquina", CNombreMaquina.Text)
            lCmd.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            lCmd.Parameters.AddWithValue("@NumSerie1", CNumSerie1.SelectedItem.Value.ToString)
            lCmd.Parameters.AddWithValue("@NumSerie2", CNumSerie2.SelectedItem.Value.ToString)
            lCmd.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value.ToString)
            lCmd.Parameters.AddWithValue("@NumEstacionTrabajo", CNumEstacionTrabajo.Text)
            lCmd.Parameters.AddWithValue("@NumEsAnt", CNumEsAnt.Text)
            lCmd.ExecuteNonQuery()
        Catch
            ' Rolling back here undoes nothing written yet in this transaction, but it releases
            ' the transaction before the connection is closed and the error page is shown.
            lTran.Rollback()
            lConn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        End Try

        Try
            ' The audit row records the acting user, the new station chosen in `CNumEs`, and the
            ' work station, with a fixed description of the action.
            lQuery = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumEstacionTrabajo, Descripcion) " & _
                     "Values (@NumUsuarioGarretec, " & _
                     "@NumEs, " & _
                     "@NumEstacionTrabajo,'Modif de Estacion Trabajo')"
            lCmd.CommandText = lQuery
            lCmd.Parameters.Clear()
            lCmd.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString)
            lCmd.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value.ToString)
            lCmd.Parameters.AddWithValue("@NumEstacionTrabajo", CNumEstacionTrabajo.Text)
            lCmd.ExecuteNonQuery()
        Catch

            ' A failed audit insert also rolls back the update above, so a change is never saved
            ' without its audit row.
            lTran.Rollback()
            lConn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        End Try

        Try
            lTran.Commit()
        Catch
            lTran.Rollback()
            ' This error path uses code 145 and omits `back=-1`; the connection is still closed by
            ' the `Finally` block before the redirect completes.
            Response.Redirect(Application("PaginaError") & "?err=145&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        Finally
            lConn.Close()
        End Try

        ' Reached only when the commit succeeded, since every failure above redirects first.
        Response.Redirect("/garretec/gasolinera/estacionestrabajo/listar_estaciones_trabajo.aspx")
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/garretec/gasolinera/estacionestrabajo/listar_estaciones_trabajo.aspx")
    End Sub

    Private Sub BtnLeer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeer.Click
        ' Fills the machine name with the client's host as the web server reports it in
        ' `REMOTE_HOST`, which is the address when no host name is resolved.
        CNombreMaquina.Text = Request.ServerVariables.Item("REMOTE_HOST")
    End Sub

    ''' <summary>
    ''' Rebuilds the second series list so it cannot offer the series just chosen in the first list,
    ''' keeping the second list's previous choice when it is still present.
    ''' </summary>
    Private Sub CNumSerie1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumSerie1.SelectedIndexChanged
        Dim lXNumSerie2 As Integer
        Dim lConn As SqlConnection = Nothing
        Dim lQuery As String = ""
        Dim lConnectionString As String = Application("Conexion")
        Try
            lConn = New SqlConnection(lConnectionString)
            lConn.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Dim dsTEstacionesTrabajo As New DataSet()
        Try
            ' The current second-list value is saved before rebinding, because `DataBind` replaces
            ' the items and their selection.
            lXNumSerie2 = CNumSerie2.SelectedItem.Value
            lQuery = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact Where (NumEs = @NumEs or NumEs = 0) "
            ' Example: first list on series 3 and second on 5 gives `... and NumSerie not in (3)`,
            ' so 3 disappears from the second list and 5 is selected again; with the first list on
            ' 0 no series is excluded.
            If CNumSerie1.SelectedItem.Value <> 0 Then
                lQuery = lQuery & "and NumSerie not in (@NumSerie)"
            End If
            Dim daTEstacionesTrabajo As New SqlDataAdapter(lQuery, lConn)
            daTEstacionesTrabajo.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            ' `@NumSerie` is added either way; when the filter is left off, the query simply does
            ' not reference it.
            daTEstacionesTrabajo.SelectCommand.Parameters.AddWithValue("@NumSerie", CNumSerie1.SelectedItem.Value)
            daTEstacionesTrabajo.Fill(dsTEstacionesTrabajo, "TSeriesFact")

            CNumSerie2.DataTextField = "Descripcion"
            CNumSerie2.DataValueField = "NumSerie"
            CNumSerie2.DataSource = dsTEstacionesTrabajo.Tables("TSeriesFact").DefaultView
            CNumSerie2.DataBind()
            ' If the saved value was the series now excluded, `FindByValue` finds nothing and the
            ' index becomes -1.
            CNumSerie2.SelectedIndex = CNumSerie2.Items.IndexOf(CNumSerie2.Items.FindByValue(lXNumSerie2))
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=59&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        Finally
            lConn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of the first list's handler: rebuilds the first series list without the series chosen
    ''' in the second list, and keeps the first list's previous choice when it survives.
    ''' </summary>
    Private Sub CNumSerie2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumSerie2.SelectedIndexChanged
        Dim lXNumSerie1 As Integer
        Dim lConn As SqlConnection = Nothing
        Dim lQuery As String = ""
        Dim lConnectionString As String = Application("Conexion")
        Try
            lConn = New SqlConnection(lConnectionString)
            lConn.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Dim dsTEstacionesTrabajo As New DataSet()
        Try
            lXNumSerie1 = CNumSerie1.SelectedItem.Value
            lQuery = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact Where (NumEs = @NumEs or NumEs = 0) "
            ' A second-list value of 0 leaves the first list unfiltered, so only a non-zero choice
            ' is excluded.
            If CNumSerie2.SelectedItem.Value <> 0 Then
                lQuery = lQuery & "and NumSerie not in (@NumSerie)"
            End If
            Dim daTEstacionesTrabajo As New SqlDataAdapter(lQuery, lConn)
            daTEstacionesTrabajo.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            daTEstacionesTrabajo.SelectCommand.Parameters.AddWithValue("@NumSerie", CNumSerie2.SelectedItem.Value.ToString)
            daTEstacionesTrabajo.Fill(dsTEstacionesTrabajo, "TSeriesFact")

            CNumSerie1.DataTextField = "Descripcion"
            CNumSerie1.DataValueField = "NumSerie"
            CNumSerie1.DataSource = dsTEstacionesTrabajo.Tables("TSeriesFact").DefaultView
            CNumSerie1.DataBind()
            CNumSerie1.SelectedIndex = CNumSerie1.Items.IndexOf(CNumSerie1.Items.FindByValue(lXNumSerie1))

        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=59&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        Finally
            lConn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Changing the station reloads both series lists with that station's series plus the shared
    ''' ones (`NumEs = 0`), with no exclusion between the two lists; earlier selections are not
    ''' restored.
    ''' </summary>
    Private Sub CNumEs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNumEs.SelectedIndexChanged
        Dim lConn As SqlConnection = Nothing
        Dim lQuery As String = ""
        Dim lConnectionString As String = Application("Conexion")
        Try
            lConn = New SqlConnection(lConnectionString)
            lConn.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Dim dsTEstacionesTrabajo As New DataSet()
        Try
            lQuery = "Select NumSerie, Descripcion=Descripcion+Str(NumFacturaSerie) From TSeriesFact Where (NumEs = @NumEs or NumEs = 0)"
            Dim daTEstacionesTrabajo As New SqlDataAdapter(lQuery, lConn)
            daTEstacionesTrabajo.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.SelectedItem.Value)
            daTEstacionesTrabajo.Fill(dsTEstacionesTrabajo, "TSeriesFact")

            CNumSerie1.DataTextField = "Descripcion"
            CNumSerie1.DataValueField = "NumSerie"
            CNumSerie1.DataSource = dsTEstacionesTrabajo.Tables("TSeriesFact").DefaultView
            CNumSerie1.DataBind()

            CNumSerie2.DataTextField = "Descripcion"
            CNumSerie2.DataValueField = "NumSerie"
            ' Both lists bind to the same `DefaultView`, so one query serves both, unlike
            ' `Page_Load`, where the reader had to be run twice.
            CNumSerie2.DataSource = dsTEstacionesTrabajo.Tables("TSeriesFact").DefaultView
            CNumSerie2.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=59&error=" & QuitarCambioDeLinea(Err.Description, lQuery))
        Finally
            lConn.Close()
        End Try
    End Sub
End Class
