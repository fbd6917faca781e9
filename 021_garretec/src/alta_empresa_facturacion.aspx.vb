' Web Forms page that registers a new billing company. On the first load it signs the user in when
' credentials arrive with the request, checks three permission codes, fills the state list and
' proposes a random Siglas value of up to six digits that no row in TEmpresas uses yet.
' BtnAceptar_Click then rejects a duplicate business name, Siglas or RFC, and inserts the company
' and a log row inside one transaction. It then sends the browser to a billing page chosen by the
' Opcion query value. The session keys Usuario_GARRETEC and SobreNombre carry the signed-in user
' between requests, and Application values supply the connection string and the error page.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class alta_empresa_facturacion
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every request, including postbacks; only the first request loads the state list and
    ''' picks the Siglas.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Conexion As SqlConnection
        Dim Comando As SqlCommand
        Dim Cadena As String
        Dim StrConexion As String
        Dim sqlda As SqlDataAdapter
        Dim ds As DataSet
        Dim Acceso As AccesoGarretec
        Dim I As Integer
        Dim Dr As SqlDataReader

        Session("Action") = "/garretec/facturacion/alta_empresa_facturacion.aspx?algo=0"

        'Valida que el usuario este registardo
        If Request("Bandera") = "1" Then
            Dim ClsUsuarios As New AccesoGarretec
            ClsUsuarios.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = ClsUsuarios.NumUsuarioGARRETEC
            Session("SobreNombre") = ClsUsuarios.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A failed validation or an expired session leaves no numeric user number, and the user is
        ' sent back to the sign-in page.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")

        ' verifica privilegios
        Acceso = New AccesoGarretec
        ' The code treats 0 as an error, -1 as no privilege and 1 as granted. Codes 79, 77 and 75
        ' are checked in that order, and a 1 on any of them lets the page load. The denied message
        ' appears only after three -1 answers.
        Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 79)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 77)
                    Case 0
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
                    Case -1
                        Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 75)
                            Case 0
                                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
                            Case -1
                                Session("mensaje1") = "Usuario no tiene Privilegios"
                                Session("mensaje2") = "Privilegio Denegado: " & "Alta de Empresa"
                                Session("mensaje3") = "Opcion: " & "Facturacion Ticket"
                                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
                            Case 1
                        End Select
                    Case 1
                End Select
            Case 1
        End Select
        ' creando conexion de la base de datos
        Conexion = Nothing
        Comando = New SqlCommand
        Cadena = ""
        StrConexion = Application("Conexion")
        ' Any failure to open the connection sends the user to the error page with the database
        ' and server names.
        Try
            Conexion = New SqlConnection(StrConexion)
            Conexion.Open()
            Comando.Connection = Conexion
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        If Not Page.IsPostBack Then
            Try
                Cadena = "Select * From TEstados"
                sqlda = New SqlDataAdapter(Cadena, Conexion)
                ds = New DataSet
                sqlda.Fill(ds, "TEstados")

                CEstado.DataTextField = "Descripcion"
                CEstado.DataValueField = "Estado"

                CEstado.DataSource = ds.Tables("TEstados").DefaultView
                CEstado.DataBind()
                ' The blank first entry keeps any state from appearing preselected.
                CEstado.Items.Insert(0, " ")

            Catch
                Response.Redirect(Application("PaginaError") + "?back=-2&err=20&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
            End Try
            I = 0
            Comando.Connection = Conexion
            While I <> -1
                ' Rnd gives a value below 1, so the integer runs from 0 to 999999 and Left keeps
                ' at most six digits; for example, 0.4271 gives "427100".
                CSiglas.Text = Left(Int((Rnd() * 1000000)), 6)
                Cadena = "Select NumEmpresa From TEmpresas Where Siglas = @Siglas"
                Comando.CommandText = Cadena
                Comando.Parameters.Clear()
                Comando.Parameters.AddWithValue("@Siglas", CSiglas.Text)
                Dr = Comando.ExecuteReader
                Dr.Read()
                Try
                    I = Dr.Item("NumEmpresa")
                Catch
                    I = -1
                End Try
                Dr.Close()
            End While
            ds.Clear()
            Conexion.Close()
        End If
        ' On postbacks the connection opened above is still open here, and it is closed.
        If Conexion.State = ConnectionState.Open Then Conexion.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Redirigir a la página de listar empresas
        Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx")
    End Sub

    ''' <summary>
    ''' Saves the form as a new company. Every database step runs in one transaction on one
    ''' connection, and each failure rolls back and redirects to the error page with its own err
    ''' code.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim Dr As SqlDataReader = Nothing
        Dim NumEmpresa As Integer
        Dim Conexion As SqlConnection = Nothing
        Dim Comando As New SqlCommand
        Dim Cadena As String = ""
        Dim StrConexion As String = Application("Conexion")
        Dim NumEmpresaExistente As String

        'Unir el RFC

        If Len(CRFC.Text) <= 12 Then
            CRFC.Text = CRFC.Text & " " & CRFC2.Text
        Else
            CRFC.Text = CRFC.Text & CRFC2.Text
        End If

        ' creando conexion de la base de datos

        ' Crear conexion
        Conexion = New SqlConnection(StrConexion)
        Conexion.Open()
        Dim Tran As SqlTransaction
        ' Fijando transacc
        Tran = Conexion.BeginTransaction()
        ' creando comando y asignando conexion
        Comando.Connection = Conexion
        Comando.Transaction = Tran
        ' verificando que el usaurio no exista

        Cadena = "Select " & vbTab & "RazonSocial=(Select NumEmpresa From TEmpresas Where RazonSocial=@RazonSocial), Siglas=(Select NumEmpresa From TEmpresas Where Siglas=@Siglas),RFC=(Select NumEmpresa From TEmpresas Where RFC=@RFC)"

        Comando.CommandText = Cadena
        Comando.Parameters.Clear()
        Comando.Parameters.AddWithValue("@RazonSocial", CRazonSocial.Text)
        Comando.Parameters.AddWithValue("@Siglas", CSiglas.Text)
        Comando.Parameters.AddWithValue("@RFC", CRFC.Text)
        Dr = Comando.ExecuteReader()
        Dr.Read()
        ' Si la razon social del usuario es numero quiere decir que en la comparación razon social = razonsocial del usuario,
        ' entonces si existe esa razon social
        If IsNumeric(Dr.Item("RazonSocial")) Then
            NumEmpresaExistente = Dr.Item("Razonsocial")
            Dr.Close()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=1&ref=" + NumEmpresaExistente + "&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End If
        If IsNumeric(Dr.Item("Siglas")) Then
            NumEmpresaExistente = Dr.Item("Siglas")
            Dr.Close()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=2&ref=" + NumEmpresaExistente + "&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End If
        If IsNumeric(Dr.Item("RFC")) Then
            NumEmpresaExistente = Dr.Item("RFC")
            Dr.Close()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=3&ref=" + NumEmpresaExistente + "&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End If

        Dr.Close()
        ' Grabando el usuario	
        Try
            ' The date format is set in the same batch as the insert, and TipoEmpresa is always
            ' stored as 3.
            Cadena = "Set DateFormat dmy " & _
            "Insert Into TEmpresas (RazonSocial,Siglas,Direccion,Colonia,Estado,Ciudad,CodigoPostal,Telefono,Fax,RFC,TipoEmpresa, CURP, eMAIL) " & _
            "Values(@RazonSocial,@Siglas,@Direccion,@Colonia,@Estado,@Ciudad,@CodigoPostal,@Telefono,@Fax,@RFC,3, @CURP, @eMAIL)"


            Comando.CommandText = Cadena
            Comando.Parameters.Clear()
            Comando.Parameters.AddWithValue("@RazonSocial", CRazonSocial.Text)
            Comando.Parameters.AddWithValue("@Siglas", CSiglas.Text)
            Comando.Parameters.AddWithValue("@Direccion", CDireccion.Text)
            Comando.Parameters.AddWithValue("@Colonia", CColonia.Text)
            ' If the blank first state stays selected, its value, a single space, is stored.
            Comando.Parameters.AddWithValue("@Estado", CEstado.SelectedItem.Value)
            Comando.Parameters.AddWithValue("@Ciudad", CCiudad.Text)
            Comando.Parameters.AddWithValue("@CodigoPostal", CCodigoPostal.Text)
            Comando.Parameters.AddWithValue("@Telefono", CTelefono.Text)
            ' Fax is stored padded with one space on each side.
            Comando.Parameters.AddWithValue("@Fax", " " & CFax.Text & " ")
            Comando.Parameters.AddWithValue("@RFC", CRFC.Text)
            Comando.Parameters.AddWithValue("@CURP", CCURP.Text)
            Comando.Parameters.AddWithValue("@eMAIL", CEmail.Text)
            Comando.ExecuteNonQuery()

        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=101&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End Try
        Try
            Comando.Parameters.Clear()
            ' @@IDENTITY returns the last identity value generated on this connection's session,
            ' which right after the insert is taken as the new company's number.
            Comando.CommandText = "Select @@IDENTITY as ident"
            Dr = Comando.ExecuteReader
            Dr.Read()
            NumEmpresa = Dr.Item("ident")
            Dr.Close()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=1001&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End Try

        ' grabando el historial
        Try
            ' The log row uses the session user number and the new company number, both numeric,
            ' with a fixed description.
            Cadena = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEmpresa, Descripcion) Values (" & _
            Session("Usuario_GARRETEC").ToString & "," & NumEmpresa.ToString & ",'" & "Alta de Empresa" & "')"
            Comando.CommandText = Cadena
            Comando.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=Alta de Empresa: " + CRazonSocial.Text + "&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        End Try

        Try
            ' The company and its log row become permanent only at this commit; the Finally block
            ' closes the connection whether or not the commit succeeds.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=140&error=" + QuitarCambioDeLinea(Err.Description, Cadena))
        Finally
            Conexion.Close()
        End Try

        ' Opcion "1" opens the quick invoice for the new company, and "2" opens ticket billing and
        ' also forwards NumMov. Any other value leaves the user on this page after the save.
        Select Case Request("Opcion")

            Case "1"

                Response.Redirect("/garretec/facturacion/factura_rapida.aspx?NumEmpresa=" & NumEmpresa.ToString & "&Operacion=" & Request("Operacion"))

            Case "2"

                Response.Redirect("/garretec/facturacion/factura_tickets.aspx?NumEmpresa=" & NumEmpresa.ToString & "&NumMov=" & Request("NumMov") & "&Operacion=" & Request("Operacion"))

        End Select
    End Sub
End Class
