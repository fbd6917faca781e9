Imports System.data
Imports System.data.SqlClient

''' <summary>
''' Lists billing companies that match a search text in a paged grid, then sends the user on to
''' invoice, create or edit a company. The last query built is kept in Session("Sql"), so page
''' changes run it again.
''' </summary>
Public Class listar_empresas_factura
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTA: el Diseñador de Web Forms requiere el siguiente método de marcador de posición
    'No se debe modificar usando el editor de código.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' Runs on every request. On first load it opens any pending electronic-invoice window. When
    ''' Bandera is 1 it signs the user in. It then checks the session and permissions, and on first
    ''' load it builds and binds the company search.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared on each request so the script written below runs only on the first load and not
        ' again after postbacks.
        lblEjecutar.Text = ""

        If Not Page.IsPostBack Then

            If Request("NombreArchivoFacturaElectronica") <> "" Then
                Dim NombreArchivo As String

                ' Each "%0d" in the name becomes a space. A value starting with MENSAJE is shown
                ' as message text in a popup instead of being opened as a file.
                NombreArchivo = Request("NombreArchivoFacturaElectronica").Trim.Replace("%0d", " ")
                If Left(NombreArchivo, 7) = "MENSAJE" Then
                    lblEjecutar.Text = "<script>window.open('/garretec/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" & System.Web.HttpUtility.JavaScriptStringEncode(NombreArchivo) & "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                Else
                    lblEjecutar.Text = "<script>window.open('/FE-PDF/" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(Request("CarpetaEnFE_PDF")).Trim) & "/" & System.Web.HttpUtility.JavaScriptStringEncode(Request("NombreArchivoFacturaElectronica").Trim) & "','FacturaElectronica','" + Session("VentanaFE") + "');</script>"

                End If
            Else
                lblEjecutar.Text = ""

            End If
        End If

        Session("Action") = "/garretec/facturacion/listar_empresas_factura.aspx?algo=0"

        ' With Bandera equal to 1, the request carries CSobreNombre, CClave and NumEs. These are
        ' validated and the result is written into the session before the session check below.
        If Request("Bandera") = "1" Then
            Dim Administrador As New AccesoGarretec

            Administrador.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Administrador.NumUsuarioGARRETEC
            Session("SobreNombre") = Administrador.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        ' Any request without a numeric user number in the session, including a failed login just
        ' above, goes to the main page with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        Dim aComp As New AccesoGarretec

        ' Permission codes 79, 77 and 75 are tried in that order. A result of 1 grants access and
        ' stops the checks, -1 moves on to the next code, and 0 goes to the error page. Only -1 on
        ' all three denies access and stores the three messages for the main page. Example: 79
        ' gives -1 and 77 gives 1, so the page loads.
        Select Case aComp.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 79)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Select Case aComp.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 77)
                    Case 0
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
                    Case -1
                        Select Case aComp.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 75)
                            Case 0
                                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
                            Case -1
                                Session("mensaje1") = "Usuario no tiene Privilegios"
                                Session("mensaje2") = "Privilegio Denegado: Facturacion"
                                Session("mensaje3") = "Opcion: Facturacion Ticket"
                                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
                            Case 1

                        End Select
                    Case 1

                End Select
            Case 1
        End Select

        If Not Page.IsPostBack Then
            Dim Sql As String = ""
            ' Single quotes are doubled so the text fits inside the SQL string literals. An empty
            ' search gives Like '%%', which matches every company.
            Dim Busqueda As String = Convert.ToString(Session("CBusqueda")).Replace("'", "''")


            ' This is the same query the search button builds. It leaves out companies with number
            ' 0 or less and those whose RazonSocial is 'BORRADO.'. Direccion is cut to 12
            ' characters and the type description to 2.
            Sql = "Set DateFormat dmy " & _
           "Select NumEmpresa, Siglas, " & _
           "RazonSocial, RFC, Direccion=Left(Direccion,12), EstadoOper, " & _
           "TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa) " & _
           "From TEmpresas " & _
           "Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' and " & _
           "(RazonSocial Like '%" + Busqueda + "%' " + _
           "or Siglas Like '%" + Busqueda + "%' " + _
           "or RFC Like '%" + Busqueda + "%') " & _
           "Order By RazonSocial"

            ' Stored so that changing the grid page can rebuild the same result without reading
            ' the search box.
            Session("Sql") = Sql
            DoDataBind(Sql)

            If Session("CBusqueda") <> "" Then
                CBusqueda.Text = Session("CBusqueda")
            End If

            ' Each keypress in the search box calls the client function submitbuscar with the
            ' button name.
            CBusqueda.Attributes.Add("onkeypress", "javascript: submitbuscar('BtnBuscar');")
            ' NumMov is kept in a text box so it survives postbacks and can be passed on by the
            ' invoice, new-company and edit redirects.
            CNumMov.Text = Request("NumMov")
        End If

    End Sub

    ''' <summary>
    ''' Opens a connection from Application("Conexion") and fills table TEmpresas with the given
    ''' Sql. It binds that table to the grid at the grid's current page, then colours rows. Any
    ''' failure redirects to the error page.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        Dim Con As SqlConnection = Nothing
        Dim Conexion As String = Application("Conexion")

        Try
            Con = New SqlConnection(Conexion)
            Con.Open()
        Catch

            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Dim da As New SqlDataAdapter(Sql, Con)
            Dim myDataSet As New DataSet()
            da.Fill(myDataSet, ("TEmpresas"))


            DatosEmpresa.DataSource = myDataSet.Tables(("TEmpresas")).DefaultView
            DatosEmpresa.DataBind()

            Dim i As Integer

            ' Items holds only the rows of the page currently shown. A row whose second cell reads
            ' "0" is drawn white on red.
            For i = 0 To DatosEmpresa.Items.Count - 1
                If DatosEmpresa.Items(i).Cells(1).Text = "0" Then
                    DatosEmpresa.Items(i).BackColor = Drawing.Color.Red
                    DatosEmpresa.Items(i).ForeColor = Drawing.Color.White
                End If
            Next i

        Catch

            ' Unlike the connection failure, this redirect uses back=-2 and passes the query text
            ' as the second argument of encripta.QuitarCambioDeLinea.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try

    End Sub

    Private Sub DatosEmpresa_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosEmpresa.PageIndexChanged
        ' The new index must be set before rebinding so the grid shows that page of the re-run
        ' query.
        DatosEmpresa.CurrentPageIndex = e.NewPageIndex
        DoDataBind(Session("Sql"))
    End Sub

    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click
        Dim Sql As String = ""

        ' Saved in the session so the first load of the page can refill the search box with it.
        Session("CBusqueda") = CBusqueda.Text
        Dim Busqueda As String = Convert.ToString(Session("CBusqueda")).Replace("'", "''")

        Sql = "Set DateFormat dmy " & _
       "Select NumEmpresa, Siglas, " & _
       "RazonSocial, RFC, Direccion=Left(Direccion,12), EstadoOper, " & _
       "TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa) " & _
       "From TEmpresas " & _
       "Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' and " & _
       "(RazonSocial Like '%" + Busqueda + "%' " + _
       "or Siglas Like '%" + Busqueda + "%' " + _
       "or RFC Like '%" + Busqueda + "%') " & _
       "Order By RazonSocial"


        Session("Sql") = Sql
        ' Goes back to the first page, since the new result may have fewer pages than the current
        ' index.
        DatosEmpresa.CurrentPageIndex = 0

        DoDataBind(Sql)
    End Sub

    Private Sub DatosEmpresa_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEmpresa.EditCommand
        ' Cells(0) holds NumEmpresa and is compared with "0" as text. For example, "10" passes
        ' because "1" sorts after "0".
        If e.Item.Cells(0).Text > "0" Then
            Dim Opcion As String


            Opcion = Request("opcion")

            ' opcion 1 goes to quick invoicing with only the company number. opcion 2 goes to
            ' ticket invoicing and also carries NumMov and operacion. Any other value leaves the
            ' user on this page.
            If Opcion = "1" Then
                Response.Redirect("/garretec/facturacion/factura_rapida.aspx?NumEmpresa=" & e.Item.Cells(0).Text)
            ElseIf Opcion = "2" Then
                Response.Redirect("/garretec/facturacion/factura_tickets.aspx?NumEmpresa=" & e.Item.Cells(0).Text & "&NumMov=" & CNumMov.Text & "&operacion=" & Request("operacion"))
            End If

        End If
    End Sub

    Private Sub BtnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlta.Click

        ' Passes the current opcion, NumMov and Operacion unchanged to the new-company page.
        Response.Redirect("/garretec/facturacion/alta_empresa_facturacion.aspx?Opcion=" & Request("opcion") & "&NumMov=" & CNumMov.Text & "&Operacion=" & Request("Operacion"))
    End Sub


    ''' <summary>
    ''' The grid's delete command does not delete anything. It opens the company's edit page with
    ''' the same parameters as the new-company button, plus NumEmpresa.
    ''' </summary>
    Private Sub DatosEmpresa_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEmpresa.DeleteCommand

        If e.Item.Cells(0).Text > "0" Then
            Response.Redirect("/garretec/facturacion/ed_empresa_facturacion.aspx?NumEmpresa=" & e.Item.Cells(0).Text & "&Opcion=" & Request("opcion") & "&NumMov=" & CNumMov.Text & "&Operacion=" & Request("Operacion"))
        End If

    End Sub

End Class
