Imports System.Data.SqlClient

Public Class clean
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
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = New SqlCommand
        Dim ConnectionString As String = CType(Application("Conexion"), String)
        Dim strsql As String = ""

        Try
            cn = New SqlClient.SqlConnection(ConnectionString)
            cn.Open()
            cmd.Connection = cn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            strsql = "Update TPosCarga Set NumUsuario = 0 Where NumPosCarga > 0 and NumEs = @NumEs"
            cmd.CommandText = strsql
            cmd.Parameters.AddWithValue("@NumEs", Request("NumEs"))
            cmd.ExecuteNonQuery()
        Catch
            cn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
        End Try
        cn.Close()
    End Sub

End Class
