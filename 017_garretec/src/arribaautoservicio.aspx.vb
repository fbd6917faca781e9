Imports System.Data.SqlClient

Public Class arribaautoservicio
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LPosiciones As System.Web.UI.WebControls.Label
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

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
        Dim drd As SqlDataReader = Nothing
        Dim ConnectionString As String = CType(Application("Conexion"), String)
        Dim strsql As String = ""

        Try
            cn = New SqlClient.SqlConnection(ConnectionString)
            cn.Open()
            cmd.Connection = cn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0")
        End Try

        Try
            strsql = "Select NumPosCarga, EstadoActual From TPosCarga Where ModoOperacion = 3 And NumEs = @NumEs " & _
             "Order by NumPosCarga"
            cmd.CommandText = strsql
            cmd.Parameters.AddWithValue("@NumEs", Session.Item("NumEs").ToString)
            drd = cmd.ExecuteReader
            While drd.Read
                If LPosiciones.Text = "" Then LPosiciones.Text = "<img>"
            End While
        Catch
        End Try
        cn.Close()
    End Sub

End Class
