' Shows the workstation records of TEstacionesTrabajo in a grid, guarded by a session identity
' check and permission 91, and lets the user open a row for editing, delete it after confirmation,
' or go to the add page. Page_Load can first log in from request values, then redirects away when
' no numeric user is in session, then checks the permission. On the first load only, it saves the
' listing query in Session("Sql") and binds it through DoDataBind. Deleting takes two postbacks:
' DeleteCommand stores NumEs in CNumEs and asks for confirmation, and Mensaje_YesChoosed deletes
' and logs in one transaction before rebinding with the saved query.
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Public Class listar_estaciones_trabajo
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
    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents Titulo As Label
    Protected WithEvents CNumEstacionTrabajo As TextBox
    Protected WithEvents CDescripcion As TextBox
    Protected WithEvents CNumUsuario As TextBox
    Protected WithEvents CNumEs As TextBox
    Protected WithEvents LUsuario As Label
    Protected WithEvents DatosEstaciones As DataGrid
    Protected WithEvents BtnAlta As Button
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

    '----------------------------------------------*
    '   Evento del Page_Load                    *
    '----------------------------------------------*
    Private Sub Page_Load(ByVal sender As Object, _
                          ByVal e As System.EventArgs) Handles MyBase.Load
        Session("Action") = "/garretec/gasolinera/estacionestrabajo/listar_estaciones_trabajo.aspx?algo=0"
        Dim Privilegio As AccesoGarretec
        'Determinar si debe validar el Usuario viene desde GARRETEC
        If Request("Bandera") = "1" Then
            Dim Obj_Garretec As New AccesoGarretec
            Obj_Garretec.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Obj_Garretec.NumUsuarioGARRETEC
            Session("SobreNombre") = Obj_Garretec.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        ' A missing or non-numeric session user sends the browser to the login page.
        ' Response.Redirect ends the response, so nothing after it runs.
        If IsNumeric(Session("Usuario_GARRETEC")) = False Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        ' The label is set on every load from the session, which also covers requests that arrive
        ' without Bandera.
        LUsuario.Text = Session("SobreNombre")
        Privilegio = New AccesoGarretec
        ' The permission is checked on every request, postbacks included. A result of 0 means the
        ' check itself failed, -1 means access is denied and 1 lets the page continue.
        Select Case Privilegio.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                'Error al validar el permiso
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                'No cuenta con el permiso
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Configuracion de estacion"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                'tiene el permiso
        End Select
        ' The grid is bound only on the first load. On postbacks its rows come back from view
        ' state, which is what lets the command handlers read the cell text.
        If Not Page.IsPostBack Then
            Dim Sql As String
            Sql = ""
            Sql = "Select NumEstacionTrabajo, NumEs, Descripcion, NombreMaquina " & _
            "From TEstacionesTrabajo Where NumEstacionTrabajo > 0  Order By NumEs, NombreMaquina "
            ' The query is kept in session so that Mensaje_YesChoosed can rebind with the same
            ' query after a deletion.
            Session("Sql") = Sql
            DoDataBind(Sql)
        End If
    End Sub

    ''' <summary>
    ''' Opens a connection from Application("Conexion"), fills a DataSet table and binds its default
    ''' view to the grid. A connection failure and a query failure each redirect to the error page
    ''' with different codes, and the second passes the SQL to QuitarCambioDeLinea. The Finally
    ''' block closes the connection.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        ' DataAdapter
        Dim daListadoEstacion As SqlDataAdapter
        Dim Con As SqlConnection = Nothing
        ' DataSet
        Dim dsListadoEstacion As DataSet
        Dim Conexion As String = Application("Conexion")
        ' Open connection
        Try
            Con = New SqlConnection(Conexion)
            Con.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            daListadoEstacion = New SqlDataAdapter(Sql, Con)
            dsListadoEstacion = New DataSet
            ' The table name given here must match the lookup on the next line, otherwise Tables
            ' returns Nothing.
            daListadoEstacion.Fill(dsListadoEstacion, "TEstacionesTrabajo")
            DatosEstaciones.DataSource = dsListadoEstacion.Tables("TEstacionesTrabajo").DefaultView
            DatosEstaciones.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try
    End Sub

    Private Sub DatosEstaciones_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEstaciones.EditCommand
        ' This compares the cell text with "0" as strings. For example, "12" > "0" holds because
        ' '1' sorts after '0'. Cells 0 and 1 are passed on as NumEstacionTrabajo and NumEs.
        If e.Item.Cells(0).Text > "0" Then
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/estacion_trabajo.aspx?NumEstacionTrabajo=" & e.Item.Cells(0).Text & "&NumEs=" & e.Item.Cells(1).Text)
        End If

    End Sub

    ''' <summary>
    ''' The row's NumEs is kept in the CNumEs text box because it must survive the postback that the
    ''' confirmation causes. Only the workstation number travels with the message box.
    ''' </summary>
    Private Sub DatosEstaciones_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEstaciones.DeleteCommand
        If e.Item.Cells(0).Text > "0" Then
            'Grabando Clave
            CNumEs.Text = e.Item.Cells(1).Text
            ' Cell 2 supplies the text shown to the user, and cell 0 is handed over as the key.
            ' Mensaje_YesChoosed uses its Key argument as NumEstacionTrabajo.
            Mensaje.ShowConfirmation("Esta seguro que desea eliminar la Estacion de Trabajo " & Trim(e.Item.Cells(2).Text), e.Item.Cells(0).Text, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Runs the delete and the log insert on one connection and transaction, so they are committed
    ''' together. Each failing step rolls back and redirects with its own err code: 200, 118 or 220.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        Dim Tran As SqlTransaction
        ' SqlCommand object
        Dim comm As SqlCommand
        Dim Con As SqlConnection = Nothing
        comm = New SqlCommand
        Dim dr As SqlDataReader
        Dim Sql As String
        Dim Conexion As String = Application("Conexion")
        dr = Nothing
        Sql = ""
        Try
            ' Open connection
            Con = New SqlConnection(Conexion)
            Con.Open()
            'Start a transaction
            Tran = Con.BeginTransaction("BajaEmpresa")
            ' Assign connection to command
            comm.Connection = Con
            ' Assign transaction to command
            comm.Transaction = Tran
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        ' The delete matches both the workstation number and NumEs. If no row matches,
        ' ExecuteNonQuery affects zero rows without raising an error, and the log entry is still
        ' written.
        Try
            'Ejecutando sql para Eliminar la Estacion de Trabajo
            Sql = "Delete From TEstacionesTrabajo Where NumEstacionTrabajo = @NumEstacionTrabajo and NumEs = @NumEs"
            comm.CommandText = Sql
            comm.Parameters.Clear()
            comm.Parameters.AddWithValue("@NumEstacionTrabajo", Key)
            comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            comm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Con.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=200&ref=" & Key)
        End Try
        ' The log row records the session user, NumEs and the workstation number, with a fixed
        ' description.
        Try
            ' Grabando bitacora
            Sql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumEstacionTrabajo, Descripcion) " & _
                  "Values (@NumUsuarioGarretec, @NumEs, @NumEstacionTrabajo,'Baja de Estacion Trabajo')"
            comm.CommandText = Sql
            comm.Parameters.Clear()
            ' Session keys are case-insensitive, so this reads the same value stored as
            ' "Usuario_GARRETEC".
            comm.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_Garretec").ToString())
            comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            comm.Parameters.AddWithValue("@NumEstacionTrabajo", Key)
            comm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Con.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=118&ref=&error=" & Err.Description & "&sql" & Sql)
        End Try
        Try
            ' Nothing is stored until this commit. A failure here rolls back both the delete and
            ' the log entry.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=220&ref=" & Key & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Con.Close()
        End Try
        ' Rebinding is needed because the rows restored from view state still include the deleted
        ' station.
        DoDataBind(Session("Sql"))
    End Sub

    Private Sub BtnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlta.Click
        ' Adding a station happens on a separate page, reached here without any parameters.
        Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
    End Sub
End Class
