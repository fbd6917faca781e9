' Builds a configurable report page. Page_Load shows the requested period and calls LlenarReporte,
' which reads the station header and the report definition, runs a stored procedure that fills
' TMovsReportes and TMovsReportesSuma, and binds those tables to the Datos and Totales grids.
' Query-string values pick the station, the report and the procedure arguments, while session and
' application state supply the database, dates, credentials and error page. All queries share one
' SqlCommand, so each reader is closed before the next command runs. The link buttons post back,
' so the grids are rebuilt before the export handlers read them.
Imports System.Data.SqlClient
Imports System.Web

Public Class reporte_personalizado
    Inherits System.Web.UI.Page

    Protected WithEvents LRazonSocial As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LSiglas As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LDireccion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCiudad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LRFC As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTelefono As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LFax As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Titulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LinkExcel As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents LinkTexto As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents LPeriodo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LFechaEmision As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Shows the session's database name, Session("BD"), which is also the catalog used when a
    ''' report of type SQL reconnects.
    ''' </summary>
    Protected WithEvents LBD As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Titulo1 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Receives every row of TMovsReportes, with date cells reformatted after binding according to
    ''' TFormatosReportesColumnas.
    ''' </summary>
    Protected WithEvents Datos As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents LSQL1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Titulo2 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Receives the rows of TMovsReportesSuma. A failure while binding them is ignored, so the grid
    ''' can stay empty while the page still renders.
    ''' </summary>
    Protected WithEvents Totales As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents LSQL2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents forma As Global.System.Web.UI.HtmlControls.HtmlForm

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
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' When both session dates are equal, the period label shows a single date instead of a
        ' range.
        If Session("FechaInicial") = Session("FechaFinal") Then
            LPeriodo.Text = Fechas.FechaHora(Session("FechaInicial"))
        Else
            LPeriodo.Text = Fechas.FechaHora(Session("FechaInicial")) + " - " + Fechas.FechaHora(Session("FechaFinal"))
        End If

        LlenarReporte()
    End Sub

    ''' <summary>
    ''' Each step that fails redirects to the application's error page. The query string carries
    ''' back and err codes and the error text, and for query failures the SQL text is passed through
    ''' encripta.QuitarCambioDeLinea as well.
    ''' </summary>
    Protected Sub LlenarReporte()
        Dim Cmd As SqlCommand
        Dim Conn As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim SQL As String = ""
        ' The header, report-definition and column-format queries run on this application-wide
        ' connection string. Only reports of type SQL switch to a connection built from
        ' Session("BD").
        Dim CS As String = Application("Conexion")
        Dim Procedimiento As String
        Dim Tipo As String
        Dim ColumnasFormato As New ArrayList
        Dim FormatosFecha As New ArrayList
        Dim I As Integer
        Dim J As Integer

        LBD.Text = Session("BD")
        Cmd = New SqlCommand
        LFechaEmision.Text = Fechas.FechaHora(Now)


        'Formamos la Conexión
        If Tipo = "SQL" Then
            CS = "data source=" & Application("Servidor") & ";initial catalog=" & Session("BD") & ";persist security info=True;password=" & Application("Password") & ";user id=" & Application("Usuario") & ";packet size=4096"
        End If

        Try
            Conn = New SqlConnection(CS)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try


        'Busco los datos de la Empresa, para los Encabezados de los Reportes
        Try
            ' Direccion is the trimmed address plus " Col. " and the colonia. Ciudad has the state
            ' description from TEstados appended. A non-numeric NumEs makes CLng throw, and a
            ' station with no row makes the field reads throw, so either case leads to the error
            ' redirect.
            SQL = "Select RazonSocial, IVA, Siglas, RFC, ClavePemex, " & _
                    "Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, " & _
                    "Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), " & _
                    "Telefono, Fax " & _
                    "From TEstaciones Where NumEs = " & CLng(Request("NumEs").ToString)
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()

            LRazonSocial.Text = Dr("RazonSocial")
            LSiglas.Text = Dr("Siglas")
            LDireccion.Text = Dr("Direccion")
            LCiudad.Text = Dr("Ciudad")
            LTelefono.Text = Dr("Telefono")
            LFax.Text = Dr("Fax")
            LRFC.Text = Dr("RFC")
            Dr.Close()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-2&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        'Busco los datos del reporte a imprimir
        Try
            ' Null SQL1 or SQL2 values come back as 0, so those labels show "0" rather than
            ' failing on DBNull.
            SQL = "Select TipoReporte, Procedimiento, Descripcion, " & _
            "SQL1 = isnull(SQL1, 0), SQL2 = isnull(SQL2, 0) " & _
            "From TFormatosReportes Where NumFormatoReporte = " & CLng(Request("TipoReporte").ToString)
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()

            Dr.Read()
            Titulo.Text = Trim(Dr("Descripcion"))
            LSQL1.Text = Trim(Dr("SQL1"))
            LSQL2.Text = Trim(Dr("SQL2"))
            Tipo = Trim(Dr("TipoReporte"))
            Procedimiento = Trim(Dr("Procedimiento"))
            Dr.Close()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-2&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        Try
            ' Only columns marked Reporteada = 1 are read. Subtracting 1 turns the stored
            ' one-based position into a zero-based grid cell index, so OrdenColumna 3 formats cell
            ' 2 of each row.
            SQL = "Select FormatoDateTime, OrdenColumna = OrdenColumna-1 From TFormatosReportesColumnas Where NumFormatoReporte = " & CLng(Request("TipoReporte").ToString) & " and Reporteada = 1 Order by OrdenColumna"
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()
            While Dr.Read
                ' ColumnasFormato and FormatosFecha are filled together, so index J refers to the same
                ' column in both lists.
                ColumnasFormato.Add(Dr("OrdenColumna"))
                FormatosFecha.Add(Trim(Dr("FormatoDateTime")))
            End While
            Dr.Close()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-2&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        ' A report of type SQL runs on a fresh connection to the session's catalog, and the drop,
        ' the procedure call, both result reads and the final SQL1/SQL2 read all use that catalog.
        If Tipo = "SQL" Then
            Conn.Close()
            Conn = Nothing

            CS = "data source=" & Application("Servidor") & ";initial catalog=" & Session("BD") & ";persist security info=True;password=" & Application("Password") & ";user id=" & Application("Usuario") & ";packet size=4096"
            Try
                Conn = New SqlConnection(CS)
                Conn.Open()
                Cmd.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                ' Both result tables are dropped if they exist, so the procedure named in the
                ' report definition creates them again for this run.
                SQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportes]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)  Drop Table [dbo].[TMovsReportes]  if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportesSuma]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)  Drop Table [dbo].[TMovsReportesSuma]"
                Cmd.CommandText = SQL
                Cmd.ExecuteNonQuery()

                Dim Float As String = Trim(Request("Float"))
                ' A missing or blank Float value reaches the procedure as "0".
                If Float = "" Then Float = "0"

                ' Set Dateformat dmy makes the server read the date strings passed in
                ' @FechaInicial and @FechaFinal as day-month-year. Missing request values are
                ' passed as empty strings.
                SQL = "Set Dateformat dmy Exec dbo." & Procedimiento & " @FechaInicial, @FechaFinal, @Char, @Float"
                Cmd.CommandText = SQL
                Cmd.Parameters.AddWithValue("@FechaInicial", If(Request("FechaInicial"), ""))
                Cmd.Parameters.AddWithValue("@FechaFinal", If(Request("FechaFinal"), ""))
                Cmd.Parameters.AddWithValue("@Char", If(Request("Char"), ""))
                Cmd.Parameters.AddWithValue("@Float", Float)
                Cmd.ExecuteNonQuery()
                ' Clearing the parameters keeps them from being sent with the later queries that
                ' reuse Cmd.
                Cmd.Parameters.Clear()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-2&err=-3&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
            Finally
                Dr.Close()
            End Try
        Else
            Try
                Select Case Tipo
                    Case "TMovs"
                        ' Everything after the double dash is a T-SQL comment, so these procedures
                        ' receive only the report number.
                        SQL = "Exec dbo.ReportePersonalizadoMovs " & CLng(Request("TipoReporte").ToString) & "--, '" & Session("BD") & "'"
                    Case "TFacturas"
                        SQL = "Exec dbo.ReportePersonalizadoFacts " & CLng(Request("TipoReporte").ToString) & "--, '" & Session("BD") & "'"
                End Select
                Cmd.CommandText = SQL
                Cmd.ExecuteNonQuery()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
            End Try
        End If

        Try
            SQL = "Select * From dbo.TMovsReportes"
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()
            Datos.DataSource = Dr
            Datos.DataBind()

            ' Each configured column with a non-empty format has its cell text parsed with CDate
            ' and rewritten in that format. An empty format leaves the cell as bound. Text that
            ' CDate cannot parse throws and sends the user to the error page with err=-3.
            For I = 0 To Datos.Items.Count - 1
                For J = 0 To ColumnasFormato.Count - 1
                    If FormatosFecha(J) <> "" Then
                        Datos.Items(I).Cells(ColumnasFormato(J)).Text = CDate(Datos.Items(I).Cells(ColumnasFormato(J)).Text).ToString(FormatosFecha(J))
                    End If
                Next
            Next
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-3&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQL))
        Finally
            Dr.Close()
        End Try

        Try
            SQL = "Select * From dbo.TMovsReportesSuma"
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()
            Totales.DataSource = Dr
            Totales.DataBind()
        Catch
        Finally
            Dr.Close()
        End Try

        Try
            ' The SQL1 and SQL2 labels are read again on the current connection after the report
            ' has run. If this fails, the values read earlier stay on the labels.
            SQL = "Select SQL1 = isnull(SQL1, 0), SQL2 = isnull(SQL2, 0) From TFormatosReportes Where NumFormatoReporte = " & CLng(Request("TipoReporte").ToString)
            Cmd.CommandText = SQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            LSQL1.Text = Trim(Dr("SQL1"))
            LSQL2.Text = Trim(Dr("SQL2"))
            Dr.Close()
        Catch
        End Try
        Conn.Close()
    End Sub
    ''' <summary>
    ''' This runs after Page_Load has rebound the grids, so the same page is sent with a spreadsheet
    ''' MIME type and the browser opens it as a spreadsheet.
    ''' </summary>
    Private Sub LinkExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkExcel.Click
        Response.ContentType = "application/vnd.ms-excel"
    End Sub
    ''' <summary>
    ''' The grid was rebound during this postback's Page_Load. Each row is written as
    ''' comma-separated cell text to one fixed file, so concurrent exports overwrite each other.
    ''' </summary>
    Private Sub LinkTexto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkTexto.Click
        Dim Archivo As String = "/garretec/temporales/MovimientosGasolinera.txt"
        Dim FileSys, VarFile As Object, RowCount, ColCount As Integer

        FileSys = CreateObject("Scripting.FileSystemObject") 'Crea el Objeto
        VarFile = FileSys.CreateTextFile(Server.MapPath(Archivo)) 'en el FileSys
        For RowCount = 0 To Datos.Items.Count - 1
            ' The column count is taken from the first row. When the grid has no rows, the outer
            ' loop does not run and the file stays empty.
            For ColCount = 0 To Datos.Items(0).Cells.Count - 1
                If ColCount > 0 Then
                    VarFile.write(",")
                End If
                VarFile.write(Datos.Items(RowCount).Cells(ColCount).Text)
            Next
            ' Rows end with a line feed followed by a carriage return.
            VarFile.write(vbLf + vbCr)
        Next
        VarFile.close
        VarFile = Nothing
        FileSys = Nothing

        ' The physical path of the file, with backslashes turned into forward slashes, is passed
        ' as the archivo argument of a URL that a script opens in a new window.
        Response.Write("<script>window.open('/garretec/radecexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(Archivo), "\", "/") & "');</script>")
    End Sub
End Class
