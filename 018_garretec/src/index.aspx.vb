' Fills the start page from the database that the application-level connection string points to,
' using one connection and one reused command. First it binds a grid of favourite links, then it
' fills the station labels, then it hides the clients button when option 77 has no authorization
' rows. Each reader is closed before the next ExecuteReader, because the command shares one
' connection. A database failure redirects to the error page, passing the message through
' encripta.QuitarCambioDeLinea.
Imports System.Data.SqlClient

Partial Public Class index
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load, Me.Load
        Dim Cmd As SqlClient.SqlCommand
        Dim Sql As String
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim Cnn As SqlClient.SqlConnection = Nothing
        Cmd = New SqlClient.SqlCommand
        Dim CS As String


        Sql = ""
        CS = Application("Conexion")
        Try
            Cnn = New SqlClient.SqlConnection(CS)
            Cnn.Open()
            Cmd.Connection = Cnn
        Catch
            ' When the connection cannot open, the redirect carries back=-1 plus the database and
            ' server names held in Application state.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try

            ' SQL builds each row's anchor HTML itself. Spaces are stripped only from the
            ' description passed to abrir, so "Mis Datos" is passed as "MisDatos", while the
            ' visible text keeps its inner spaces.
            Sql = "Select Liga = '<a href=""#"" onclick=""abrir('''+ LTRim(RTrim(URL)) + ''', '''+ Replace(LTrim(RTrim(Descripcion)), ' ', '') + ''')""> <font color=''#000099'' size=''2'' face=''Verdana''><strong>'+ LTrim(RTrim(Descripcion)) +'</strong></font></a> ' From TFavoritos Order By Orden"

            Cmd.CommandTimeout = 120
            Cmd.CommandText = Sql

            DR = Cmd.ExecuteReader
            dgFavoritos.DataSource = DR
            dgFavoritos.DataBind()

            DR.Close()

        Catch
            If DR IsNot Nothing Then DR.Close()
            Cnn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-2&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Sql = "Select NumEs, RazonSocial, IVA, Siglas, RFC, ClavePemex, Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), Telefono, Fax From TEstaciones Where NumEs > 0 "

            Cmd.CommandText = Sql

            DR = Cmd.ExecuteReader
            ' Only the first row read fills the labels.
            DR.Read()

            LNumEs.Text = CType(DR("NumEs"), String)
            LRazonSocial.Text = CType(DR("RazonSocial"), String)
            LSiglas.Text = CType(DR("Siglas"), String)
            LDireccion.Text = CType(DR("Direccion"), String)
            LCiudad.Text = CType(DR("Ciudad"), String)
            LTelefono.Text = CType(DR("Telefono"), String)
            LFax.Text = CType(DR("Fax"), String)

            LRFC.Text = CType(DR("RFC"), String)
            DR.Close()

        Catch
            If DR IsNot Nothing Then DR.Close()
            Cnn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-2&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Sql = "Select Cuantos = Count(*) From TOpcionesAut Where Opcion = 77"
            Cmd.CommandText = Sql

            DR = Cmd.ExecuteReader
            DR.Read()

            ' Zero authorization rows for option 77 hides the button; otherwise its markup
            ' visibility stands.
            If DR("Cuantos") = 0 Then
                BtnClientes.Visible = False
            End If

            DR.Close()

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            ' The connection is closed here whether or not this last query succeeds; earlier
            ' failures close it in their own Catch blocks before redirecting.
            Cnn.Close()
        End Try

        ' An exception during the folder check is swallowed, leaving the self-service button's
        ' visibility unchanged.
        Try
            ' The self-service button depends on whether the /covesauto/ folder exists under the
            ' site root, the folder above /garretec (Mono maps only paths inside the application).
            If System.IO.Directory.Exists(System.IO.Path.Combine(Server.MapPath("/garretec/"), "../covesauto/")) = True Then
                BtnAutoServicio.Visible = True
            Else
                BtnAutoServicio.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
