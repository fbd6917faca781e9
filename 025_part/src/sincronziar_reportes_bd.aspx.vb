Imports System.Web.UI.WebControls
Imports garretec

Partial Public Class reportes_reportespersonalizados_sincronziar_reportes_bd
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request, postbacks included. When Bandera is "1", it validates the user from
    ''' the request values and stores the result in Session. After that, any session whose
    ''' Usuario_GARRETEC is not numeric is sent back to the login page. Permission 63 is then
    ''' checked before the page binds its data.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("Action") = "/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx?algo=0"
        Dim cAcceso As AccesoGarretec

        If Request("Bandera") = "1" Then
            cAcceso = New garretec.AccesoGarretec
            cAcceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = cAcceso.NumUsuarioGARRETEC
            Session("SobreNombre") = cAcceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        ' Fails both when no session exists and when the Bandera login above did not store a
        ' numeric user number.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        'OBSERVAR EL PERMISO
        cAcceso = New AccesoGarretec
        ' Permiso yields 0 for an error and -1 for denied. Any other value, including 1, falls
        ' through and the page keeps loading.
        Select Case cAcceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 63)
            Case 0 'Error
                ' Response.Redirect with only a URL ends the response, so nothing after this line
                ' runs.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 'Permiso Denegado  
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Formatos Personalizados"
                Session("mensaje3") = "Opcion: Reportes Personalizados"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1 'Permiso concedido
        End Select

        ' Set on every request, postbacks included. ConexionEstacion reads LBD, so the target
        ' database of both DoDataBind and the sync button comes from the BD request value.
        LBD.Text = Request("BD")
        ' Binding happens only on the first load, so on a postback the grids still hold the rows
        ' the sync button loops over. The sync button rebinds by calling DoDataBind itself.
        If Not Page.IsPostBack Then
            DoDataBind()
        End If
    End Sub

    ''' <summary>
    ''' Builds the connection for the target database. The catalog is swapped only when the text
    ''' "catalog=GARRETEC" appears exactly as written, case included. For example, "...Initial
    ''' catalog=GARRETEC..." with LBD "EST01" becomes Initial Catalog=EST01. Any other string is
    ''' returned unchanged, so both connections then reach the same database.
    ''' </summary>
    Private Function ConexionEstacion(ByVal Conn As String) As String
        If Not Conn.Contains("catalog=GARRETEC") Then
            Return Conn
        End If
        Dim cb As New SqlClient.SqlConnectionStringBuilder(Conn)
        cb.InitialCatalog = LBD.Text.Trim
        Return cb.ConnectionString
    End Function

    ''' <summary>
    ''' Opens oconn on the main database and oconn2 on the target. It shows the station name and
    ''' fills Datoscoves with the main database's SQL-type report formats. Next it creates
    ''' TFormatosReportes in the target if it is missing, and only then fills DatosXXX with the
    ''' target's formats. The table must exist before that last query runs.
    ''' </summary>
    Protected Sub DoDataBind()
        Dim oconn As SqlClient.SqlConnection = Nothing
        Dim oconn2 As SqlClient.SqlConnection = Nothing
        Dim cmm As New SqlClient.SqlCommand
        Dim cmm2 As New SqlClient.SqlCommand
        Dim lee As SqlClient.SqlDataReader = Nothing
        Dim sql As String
        Dim Cuantos As Integer
        Dim Conn As String = Application("Conexion")

        sql = ""
        Try
            oconn = New SqlClient.SqlConnection(Conn)
            oconn.Open()
            cmm.Connection = oconn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            oconn2 = New SqlClient.SqlConnection(ConexionEstacion(Conn))
            oconn2.Open()
            cmm2.Connection = oconn2
        Catch
            oconn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            sql = "Select NumEs, RazonSocial From TEstaciones Where NumEs > 0"
            cmm.CommandText = sql
            lee = cmm.ExecuteReader
            lee.Read()
            ' Only the first row is read; if TEstaciones has no row with NumEs above 0, Read
            ' returns False and reading RazonSocial throws, so the Catch sends the user to the
            ' station setup page instead of the error page.
            LRazonSocialES.Text = Trim(lee("RazonSocial"))
            lee.Close()
        Catch
            oconn.Close()
            oconn2.Close()
            Response.Redirect("/garretec/gasolinera/configuracion/estaciontrabajo/alta_estacion_trabajo.aspx")
        End Try

        Try
            ' The column order matters because BtnSincronizar_Click reads Cells(0) as Descripcion,
            ' Cells(1) as Procedimiento, Cells(2) as Detallado and Cells(3) as TipoReporte. RepGas
            ' and TipoOpcion are constant 1 columns.
            sql = "Select Descripcion, Procedimiento, Detallado, TipoReporte, RepGas=1, TipoOpcion=1 From TFormatosReportes Where TipoReporte = 'SQL' Order by TipoReporte, Descripcion"
            cmm.CommandText = sql
            lee = cmm.ExecuteReader
            Datoscoves.DataSource = lee
            Datoscoves.DataBind()
        Catch
            oconn2.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
        Finally
            ' After this Finally the main connection is closed; only oconn2 is used for the rest
            ' of the method.
            lee.Close()
            oconn.Close()
            oconn = Nothing
        End Try

        Cuantos = 0
        Try
            ' A count of 0 means the table does not exist in the target. Cuantos = 1 then marks
            ' that it must be created.
            sql = "Select Count(*) as Cuantos From sysobjects Where name = 'TFormatosReportes'"
            cmm2.CommandText = sql
            lee = cmm2.ExecuteReader
            lee.Read()
            If lee("Cuantos") = 0 Then
                Cuantos = 1
            End If
        Catch
            oconn2.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
        Finally
            lee.Close()
        End Try
        If Cuantos = 1 Then
            Try
                ' The columns match the ones the sync insert fills; SQL1 and SQL2 are nullable and
                ' are left empty there.
                sql = "CREATE TABLE [dbo].[TFormatosReportes] ( [NumFormatoReporte] [int] IDENTITY (1, 1) NOT NULL , [Descripcion] [char] (30) COLLATE Traditional_Spanish_CI_AS NOT NULL , [Detallado] [tinyint] NOT NULL , [TipoReporte] [char] (10) COLLATE Traditional_Spanish_CI_AS NOT NULL , [Procedimiento] [char] (30) COLLATE Traditional_Spanish_CI_AS NOT NULL , [SQL1] [char] (3000) COLLATE Traditional_Spanish_CI_AS NULL , [SQL2] [char] (3000) COLLATE Traditional_Spanish_CI_AS NULL ) ON [PRIMARY]"
                cmm2.CommandText = sql
                cmm2.ExecuteNonQuery()
                LInfo.Text = "RECIEN SE ACABA DE CREAR LA TABLA DE LOS REPORTES PERSONALIZADOS"
            Catch
                oconn2.Close()
                Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
            End Try
        End If


        Try
            ' DatosXXX lists the procedures currently registered in the target; the sync button
            ' drops these before copying.
            sql = "Select Descripcion, Procedimiento From TFormatosReportes Where TipoReporte = 'SQL' Order by TipoReporte, Descripcion"
            cmm2.CommandText = sql
            lee = cmm2.ExecuteReader
            DatosXXX.DataSource = lee
            DatosXXX.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
        Finally
            oconn2.Close()
        End Try
    End Sub

    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        ' Returns to the report format list.
        Response.Redirect("/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx")
    End Sub

    ''' <summary>
    ''' Uses the grids bound by DoDataBind. It drops the target procedures named in both grids and
    ''' empties the target's TFormatosReportes. Then, for each source format, it reads the procedure
    ''' text on the main connection, runs it on the target and inserts the format row. It finishes
    ''' by rebinding.
    ''' </summary>
    Private Sub BtnSincronizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSincronizar.Click
        Dim Texto As String
        Dim oconn As SqlClient.SqlConnection = Nothing
        Dim oconn2 As SqlClient.SqlConnection = Nothing
        Dim cmm As New SqlClient.SqlCommand
        Dim cmm2 As New SqlClient.SqlCommand
        Dim lee As SqlClient.SqlDataReader = Nothing
        Dim sql As String
        Dim I As Integer
        Dim Conn As String = Application("Conexion")

        LInfo.Text = ""
        sql = ""
        Try
            oconn = New SqlClient.SqlConnection(Conn)
            oconn.Open()
            cmm.Connection = oconn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            oconn2 = New SqlClient.SqlConnection(ConexionEstacion(Conn))
            oconn2.Open()
            cmm2.Connection = oconn2
        Catch
            oconn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Borrara TODOS los procedimientos que existen de reportes Personalizados
        For I = 0 To DatosXXX.Items.Count - 1
            Try
                ' Cells(1) holds the procedure name. A failed drop is only noted in LInfo, and the
                ' loop goes on.
                sql = "Drop Procedure " & DatosXXX.Items(I).Cells(1).Text
                cmm2.CommandText = sql
                cmm2.ExecuteNonQuery()
            Catch
                LInfo.Text = LInfo.Text & "<br>No se pudo Eliminar " & DatosXXX.Items(I).Cells(1).Text
            End Try
        Next
        For I = 0 To Datoscoves.Items.Count - 1
            Try
                ' Drops the source-list names in the target too. Errors are ignored, which covers
                ' names already dropped by the loop above or never present.
                sql = "Drop Procedure " & Datoscoves.Items(I).Cells(1).Text
                cmm2.CommandText = sql
                cmm2.ExecuteNonQuery()
            Catch
            End Try
        Next


        'Borra la tabla donde se iran almacenando los formatos personalizados
        Try
            ' Removes every format row in the target; a failure is ignored and the copy continues.
            sql = "Delete TFormatosReportes "
            cmm2.CommandText = sql
            cmm2.ExecuteNonQuery()
        Catch
        End Try

        Try
            For I = 0 To Datoscoves.Items.Count - 1
                ' sp_helptext returns the definition as rows in a Text column. Concatenating them
                ' in order rebuilds the full CREATE PROCEDURE script. Parameters are cleared first
                ' because cmm is reused each iteration.
                sql = "Exec sp_helptext @Nombre"
                cmm.CommandText = sql
                cmm.Parameters.Clear()
                cmm.Parameters.AddWithValue("@Nombre", Datoscoves.Items(I).Cells(1).Text)
                lee = cmm.ExecuteReader
                Texto = ""
                Do While lee.Read
                    Texto += lee("Text")
                Loop
                lee.Close()
                'Primero borramos la existencia de las 2 tablas despues creamos nuevamente los procedimientos
                cmm2.CommandText = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportes]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)  Drop Table [dbo].[TMovsReportes]  if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportesSuma]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)  Drop Table [dbo].[TMovsReportesSuma]"
                cmm2.ExecuteNonQuery()

                ' Runs the source definition on the target, creating the procedure there.
                cmm2.CommandText = Texto 'llenamos los reportes
                cmm2.ExecuteNonQuery()

                'Se crea correctamente, ahora insertamos los formatos de los reportes
                cmm2.CommandText = "Insert Into TFormatosReportes (Descripcion, Detallado, TipoReporte, Procedimiento) Values (@Descripcion, @Detallado, @TipoReporte, @Procedimiento)"
                ' Detallado is passed as the cell text and converted by SQL Server to tinyint. The
                ' Clear after the insert keeps the next iteration from adding duplicate parameter
                ' names.
                cmm2.Parameters.AddWithValue("@Descripcion", Datoscoves.Items(I).Cells(0).Text)
                cmm2.Parameters.AddWithValue("@Detallado", Datoscoves.Items(I).Cells(2).Text)
                cmm2.Parameters.AddWithValue("@TipoReporte", Datoscoves.Items(I).Cells(3).Text)
                cmm2.Parameters.AddWithValue("@Procedimiento", Datoscoves.Items(I).Cells(1).Text)
                cmm2.ExecuteNonQuery()
                cmm2.Parameters.Clear()
            Next
        Catch
            ' Any failure stops the whole loop. Formats already copied stay in the target and
            ' later ones are not copied.
            oconn.Close()
            oconn2.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
        End Try
        ' Reached only when no redirect happened above.
        LInfo.Text = LInfo.Text & "<br>SINCRONIZACION TERMINADA"
        oconn.Close()
        oconn = Nothing
        oconn2.Close()
        ' Reopens both connections and rebinds, so DatosXXX shows the target after the copy.
        DoDataBind()
    End Sub

End Class
