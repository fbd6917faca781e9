Imports MsgBox 'libreria para generar mensajes

Imports System.Web.UI 'libreria del sistema
Imports System.Web.UI.WebControls 'libreria del sistema
Imports System.Web.UI.HtmlControls 'libreria del sistema
Imports System.Drawing.Color

Imports App_Code

''' <summary>
''' Lets a logged-in user pick an invoice series for the workstation they are connecting from, then
''' sends them back to the page stored in Session("Regresar"). Page_Load can validate login fields
''' posted with Bandera=1 and store the user, nickname and station in session. It sends anyone whose
''' session user number is not numeric back to the login page. DoDataBind finds the station from the
''' remote host name and session station, then fills the grid with the series set in that
''' workstation's NumSerie1 or NumSerie2. A single result is chosen automatically; otherwise the
''' grid's edit command records the choice.
''' </summary>
Public Class selecciona_serie
    Inherits System.Web.UI.Page

    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents CRazonSocialES As System.Web.UI.WebControls.Label
    Protected WithEvents BtnCerrar As System.Web.UI.WebControls.Button
    Protected WithEvents DatosSeries As System.Web.UI.WebControls.DataGrid
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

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
        ' Written on every request, postbacks included, before any check.
        Session("Action") = "/garretec/facturacion/selecciona_serie.aspx?algo=0"
        ' Bandera=1 marks a request carrying login fields; the validation result is copied into
        ' session so later requests skip this block.
        If Request("Bandera") = "1" Then
            'Crea Objeto de evalua acceso (definida en clase CodigoUsuario)
            Dim AccesoGarretec As New AccesoGarretec
            'Ejecuta la validacion con los datos transferidos
            AccesoGarretec.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = AccesoGarretec.NumUsuarioGARRETEC
            Session("SobreNombre") = AccesoGarretec.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = CStr(Session("SobreNombre"))
        End If

        ' A missing session value is Nothing, which is not numeric, so users without a valid login
        ' are redirected and the rest of the page does not run.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = CStr(Session("SobreNombre"))

        'Agregar aquí el código de usuario para inicializar la página
        If Not Page.IsPostBack Then
            ' Binding happens only on the first request; on postbacks the grid keeps its rows
            ' through view state, and the paging handler rebinds itself.
            DoDataBind()
        End If

    End Sub

    Protected Sub DoDataBind()
        ' Set to Nothing so the error handlers can refer to it even when creation fails.
        Dim cn As SqlClient.SqlConnection = Nothing
        Dim cm As New SqlClient.SqlCommand
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As DataSet

        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim NumEs As Integer
        Dim Sql, ConnectionString As String
        ConnectionString = CStr(Application("Conexion"))
        Sql = ""

        Try
            cn = New SqlClient.SqlConnection(ConnectionString)
            'Abre conexion
            cn.Open()
            cm.Connection = cn
        Catch
            ' If the connection cannot open, the error page gets the database and server names
            ' plus the error text passed through encripta.QuitarCambioDeLinea.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'PASO 1: Obtener numero de estacion asociada al usuario
        Try
            ' Finds the station only if a workstation is registered under this host name with the
            ' session station number.
            Sql = "Select NumEs, RazonSocial From TEstaciones " & _
                        "Where NumEs = (Select NumEs From TEstacionesTrabajo " & _
                        "Where NombreMaquina = @NombreMaquina" & _
                        " and NumEs = @NumEs)"
            cm.CommandText = Sql
            cm.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            cm.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)

            dr = cm.ExecuteReader()
            dr.Read()
            ' With no matching row, Read returns False and reading NumEs throws, so the Catch
            ' sends the user to register the workstation.
            NumEs = CInt(dr("NumEs"))
            Me.CRazonSocialES.Text = Trim(CStr(dr("RazonSocial")))
            dr.Close()
        Catch
            If dr IsNot Nothing Then dr.Close()
            cn.Close()
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        'Paso 2 : Sacar la informacion de las tablas
        Try
            ' Each row carries the series, its description and invoice counter, and the article
            ' count and description of its invoice format. NumSerie > 0 leaves out unset slots,
            ' e.g. a NumSerie2 of 0.
            Sql = "Select NumSerie, Descripcion, NumFacturaSerie, " & _
                    "NumArtFact=(Select NumArtFact From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                    "FormatoFactura=(Select Descripcion From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura) " & _
                    "From TSeriesFact " & _
                    "Where 	(NumSerie = (Select NumSerie1 From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs) " & _
                    "or NumSerie = (Select NumSerie2 From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs))" & _
                    "and NumSerie > 0"
            da = New SqlClient.SqlDataAdapter(Sql, cn)
            da.SelectCommand.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            ' Uses the station number confirmed in step 1 rather than the raw session value.
            da.SelectCommand.Parameters.AddWithValue("@NumEs", NumEs)
            ds = New DataSet
            da.Fill(ds, "TSeriesFact")

            Me.DatosSeries.DataSource = ds.Tables("TSeriesFact").DefaultView
            Me.DatosSeries.DataBind()
        Catch
            'En caso de error desplegar error en la misma pagina
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)) 'En caso de error desplegar error en la misma pagina
        Finally
            ' Runs even when the Catch redirects, so the connection is closed on both paths.
            cn.Close()
        End Try

        ' Items counts only rows on the current page. With exactly one series it is selected at
        ' once, NumSerie2 is set to "-1", and the user is returned without seeing the grid.
        If Me.DatosSeries.Items.Count = 1 Then
            Session("NumSerie1") = Me.DatosSeries.Items(0).Cells(0).Text
            Session("NumSerie2") = "-1"
            ' Cell 5 is read as the article count per invoice for the chosen series.
            Session("NumArtFact") = Me.DatosSeries.Items(0).Cells(5).Text

            Response.Redirect(CStr(Session("Regresar")))
        End If

    End Sub

    Private Sub DatosSeries_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosSeries.PageIndexChanged
        ' The new index must be set before rebinding so the grid renders the requested page.
        Me.DatosSeries.CurrentPageIndex = e.NewPageIndex
        DoDataBind()
    End Sub

    Private Sub DatosSeries_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosSeries.EditCommand
        ' The first cell is compared with "0" as text; a chosen row stores its series, NumSerie2
        ' "1" and its article count, then returns to the calling page.
        If e.Item.Cells(0).Text > "0" Then
            Session("NumSerie1") = e.Item.Cells(0).Text
            Session("NumSerie2") = "1"
            Session("NumArtFact") = e.Item.Cells(5).Text

            Response.Redirect(Session("Regresar"))
        End If
    End Sub

    Private Sub BtnCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        ' Leaves without changing any series values in session.
        Response.Redirect("/garretec/garretec.aspx")
    End Sub
End Class
