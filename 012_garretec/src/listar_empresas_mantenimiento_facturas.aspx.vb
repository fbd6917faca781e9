Imports System.Data.SqlClient

Public Class listar_empresas_mantenimiento_facturas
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
        ' Records this page's URL in session on every load, including the query value algo=0.
        Session("Action") = "/garretec/facturacion/listar_empresas_mantenimiento_facturas.aspx?algo=0"

        Dim Acceso As AccesoGarretec

        ' When Bandera is 1, the request carries a nickname, password and station number. These
        ' are validated and the resulting user number and nickname are copied into session before
        ' the login check below.
        If Request("Bandera") = "1" Then
            Acceso = New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A non-numeric or missing user number means no validated login. The user is sent back to
        ' the entry page with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")
        ' Without a first invoice series in session, the page stores its own URL with algo=2 in
        ' Regresar and sends the user to pick a series first.
        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/garretec/facturacion/listar_empresas_mantenimiento_facturas.aspx?algo=2"
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If
        ' The grid and the other controls keep their values through postback, so they are filled
        ' only on the first request.
        If Not Page.IsPostBack Then

            Dim Cn As New SqlConnection
            Dim Cm As New SqlCommand
            Dim Dr As SqlDataReader = Nothing
            Dim Sql As String = ""
            Dim Conect As String
            Conect = Application("Conexion")
            Dim NumSerie As Integer
            ' Single quotes in the saved search text are doubled so a quote cannot end the SQL
            ' literal early. For example, O'Neil becomes O''Neil.
            Dim Busqueda As String = Replace(CStr(Session("CBusqueda")), "'", "''")
            'Open connection.
            Try
                Cn = New SqlConnection(Conect)
                Cn.Open()
                Cm.Connection = Cn
            Catch
                ' Sql is still empty at this point, so the error page receives only the connection
                ' error text.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            End Try
            ' Lists companies with a number above 0 that are not named 'BORRADO.'. A company
            ' matches when the search text appears anywhere in its name, acronym or RFC. An empty
            ' search matches every such company.
            Sql = "Select NumEmpresa, Siglas, RazonSocial, RFC, Round(Saldo,2) as Saldo, EstadoOper, TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa) From TEmpresas Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' and " & "(RazonSocial Like '%" + Busqueda + "%' or Siglas Like '%" + Busqueda + "%' or RFC Like '%" + Busqueda + "%') " & "Order By RazonSocial"
            ' The query is kept in session so that paging can rebind the same result set without
            ' rebuilding it.
            Session("Sql") = Sql
            DoDataBind(Sql)

            ' Restores the previous search text into the box so it matches the listed results.
            If Session("CBusqueda") <> "" Then
                CBusqueda.Text = Session("CBusqueda")
            End If
            ' Obtiene El numero de Estacion de Trabajo
            Try
                ' Confirms that the session's station number belongs to the calling host. If no
                ' row matches, Read returns False and Item throws, and the Catch sends the user to
                ' the error page.
                Sql = "Select " & vbTab & "NumEs From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs"
                Cm.Parameters.Clear()
                Cm.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST") & "")
                Cm.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                Cm.CommandText = Sql
                Dr = Cm.ExecuteReader()
                Dr.Read()
                CNumEs.Text = Dr.Item("NumEs")
                Dr.Close()
            Catch
                Cn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            End Try

            'Obtiene el Nombre de la Primera Serie Seleccionada
            Try
                Sql = "Select " & vbTab & "NumSerie, Descripcion, NumFacturaSerie " & _
                    "From TSeriesFact " & _
                    "Where NumSerie = @NumSerie"
                Cm.Parameters.Clear()
                Cm.Parameters.AddWithValue("@NumSerie", Session("NumSerie1"))
                Cm.CommandText = Sql
                Dr = Cm.ExecuteReader()
                Dr.Read()
                ' Both range boxes start at one below the series counter. For example, a
                ' NumFacturaSerie of 120 fills each box with 119.
                CFacturaInicial.Text = Dr.Item("NumFacturaSerie") - 1
                CFacturaFinal.Text = Dr.Item("NumFacturaSerie") - 1
                NumSerie = Dr.Item("NumSerie")
                Dr.Close()
            Catch
                Cn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-2&err=19&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            End Try

            'Obtiene las Series
            Try
                ' Lists the series of the station found above, so this step depends on CNumEs
                ' having been filled first. Each item's text is the trimmed description followed
                ' by the counter as text.
                Sql = "Select NumSerie, Descripcion=(LTrim(RTrim(Descripcion))+RTrim(Str(NumFacturaSerie))) From TSeriesFact Where NumSerie > 0 and NumEs = @NumEs"
                Cm.Parameters.Clear()
                Cm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                Cm.CommandText = Sql
                Dr = Cm.ExecuteReader()

                CNumSerie.DataTextField = "Descripcion"
                CNumSerie.DataValueField = "NumSerie"
                CNumSerie.DataSource = Dr
                CNumSerie.DataBind()
                ' Preselects the series from session. If its value is not in the list, IndexOf
                ' returns -1 and no item is selected. BtnBuscarFactura_Click then reports that no
                ' invoice was found.
                CNumSerie.SelectedIndex = CNumSerie.Items.IndexOf(CNumSerie.Items.FindByValue((NumSerie)))
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                ' The connection opened at the start of the postback check is closed here after
                ' the last query, and on error in the earlier Catch blocks.
                Cn.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Runs any company query into a table named TEmpresas and binds its default view to the grid.
    ''' The grid shows whichever page CurrentPageIndex was set to before the call.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        ' Create a SqlDataAdapter object.
        Dim DataAdapter As SqlClient.SqlDataAdapter
        Dim MyConnection As SqlConnection = Nothing
        Dim DsDatos As DataSet
        Dim Conect As String
        Conect = Application("Conexion")
        'Open connection.
        Try
            MyConnection = New SqlConnection(Conect)
            MyConnection.Open()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try
        Try
            'Instantiate a DataSet object.
            DataAdapter = New SqlClient.SqlDataAdapter(Sql, MyConnection)
            DsDatos = New DataSet()
            ' Fill the DataSet.
            DataAdapter.Fill(DsDatos, "TEmpresas")

            ' Set the DataSource property of the DataGrid control.
            DatosEmpresa.DataSource = DsDatos.Tables("TEmpresas").DefaultView
            ' Call the DataBind method of the DataGrid control.
            DatosEmpresa.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            MyConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The grid rebinds on each page change, using the query saved in session, so paging keeps the
    ''' last search.
    ''' </summary>
    Private Sub DatosEmpresa_PageIndexChanged(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosEmpresa.PageIndexChanged

        DatosEmpresa.CurrentPageIndex = e.NewPageIndex


        DoDataBind(Session("Sql"))

    End Sub

    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click
        Dim Sql As String = ""

        Session("CBusqueda") = CBusqueda.Text
        Dim Busqueda As String = Replace(CStr(Session("CBusqueda")), "'", "''")
        Sql = "Select NumEmpresa, Siglas, RazonSocial, RFC, Round(Saldo,2) as Saldo, EstadoOper, TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa) From TEmpresas Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' and " & "(RazonSocial Like '%" + Busqueda + "%' or Siglas Like '%" + Busqueda + "%' or RFC Like '%" + Busqueda + "%') " & "Order By RazonSocial"
        Session("Sql") = Sql
        ' Resets to the first page because a new search may return fewer pages than the one
        ' currently shown.
        DatosEmpresa.CurrentPageIndex = 0
        DoDataBind(Sql)
    End Sub

    Private Sub DatosEmpresa_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEmpresa.ItemCommand
        ' Compares the first cell as text against "0": "15" passes and "0" does not. Only rows
        ' passing this test open that company's invoices.
        If e.Item.Cells(0).Text > "0" Then
            ' The invoice range in session is cleared so that the company invoice list starts
            ' without a range.
            Session("FacturaInicial") = ""
            Session("FacturaFinal") = ""
            Response.Redirect("/garretec/facturacion/listar_facturas.aspx?NumEmpresa=" + e.Item.Cells(0).Text)
        End If
    End Sub

    Private Sub BtnBuscarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscarFactura.Click
        Dim Cn As SqlConnection = Nothing
        Dim Cm As New SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Sql As String
        Dim Conect As String = Application("Conexion")

        'Open connection.
        Sql = ""
        Try
            Cn = New SqlConnection(Conect)
            Cn.Open()
            Cm.Connection = Cn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        ' Between includes both ends, so equal start and end numbers search for a single invoice.
        Sql = "Select NumFactura From TFacturas Where NumFactura Between @FacturaInicial and @FacturaFinal and NumSerie = @NumSerie"

        Try
            ' With no series selected there is nothing to search. Exit Sub still runs the Finally
            ' block, which closes the connection.
            If CNumSerie.SelectedItem Is Nothing Then
                Mensaje.ShowMessage("No se Encontro Ninguna Factura")
                Exit Sub
            End If
            Cm.Parameters.AddWithValue("@FacturaInicial", CFacturaInicial.Text)
            Cm.Parameters.AddWithValue("@FacturaFinal", CFacturaFinal.Text)
            Cm.Parameters.AddWithValue("@NumSerie", CNumSerie.SelectedItem.Value)
            Cm.CommandText = Sql
            Dr = Cm.ExecuteReader()
            ' One matching row is enough to open the range listing. The same range and series are
            ' passed on the query string.
            If Dr.Read() Then
                Response.Redirect("/garretec/facturacion/listar_solo_facturas.aspx?FacturaInicial=" + CFacturaInicial.Text + "&FacturaFinal=" + CFacturaFinal.Text + "&NumSerie=" + CNumSerie.SelectedItem.Value.ToString)
            Else
                Mensaje.ShowMessage("No se Encontro Ninguna Factura")
            End If
        Catch ex As System.Threading.ThreadAbortException
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Cn.Close()
        End Try
    End Sub
End Class
