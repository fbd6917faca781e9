Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Web.HttpContext

''' <summary>
''' Previews and applies a shift cut for a station's chosen pump positions. Page_Load signs the user
''' in from posted credentials when asked, then checks permission 53. On the first request,
''' DoDataBind sums each position's uncut sales up to FechaHasta into the grid and fills the total
''' and start-date labels. BtnAplicarCorte reads those labels and grid cells back on postback and
''' writes one TCortesTurno header plus one detail call per row inside a single transaction. PosAut
''' and FechaHasta must come in with every request, because both the query and the apply step read
''' them.
''' </summary>
Public Class corte_turno2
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

        Session.Item("Action") = "/garretec/gasolinera/corteturno/corte_turno2.aspx?algo=0"

        ' Only when Bandera is 1 are the posted nickname, key and station validated and stored in
        ' session; otherwise the values already in session are used.
        If Request.Item("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application.Item("Conexion"), Request.Item("CSobreNombre"), Request.Item("CClave"), Request.Item("NumEs"))
            Session.Item("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session.Item("SobreNombre") = Acceso.SobreNombre
            Session.Item("NumEs") = Request.Item("NumEs")
            LUsuario.Text = Session.Item("SobreNombre")
        End If

        ' A missing or non-numeric user id, as after a session timeout, sends the user to the main
        ' page; Response.Redirect ends the request, so nothing below runs.
        If Not IsNumeric(Session.Item("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session.Item("SobreNombre")
        Dim AccesoBD As New AccesoGarretec
        ' Permission 53 answers 0 on a lookup error, -1 when denied (three session messages are
        ' set for the main page to show) and 1 when allowed, which is the only case that lets the
        ' page carry on.
        Select Case AccesoBD.Permiso(Application.Item("Conexion"), Session.Item("Usuario_GARRETEC"), 53)
            Case 0
                Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application.Item("BD") & ", Servidor: " & Application.Item("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session.Item("mensaje1") = "Usuario no tiene Privilegios"
                Session.Item("mensaje2") = "Privilegio Denegado: Corte de Turno"
                Session.Item("mensaje3") = "Opcion: Corte de Turno"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                'nada, por que el usuario SI tiene privilegios.
        End Select

        ' The grid and labels are filled only on the first request; on postback they come back
        ' from view state, which BtnAplicarCorte reads.
        If Not Page.IsPostBack Then
            DoDataBind()
        End If

    End Sub

    Protected Sub DoDataBind()

        Dim SourceConn As SqlClient.SqlConnection = Nothing
        Dim Adaptador As SqlClient.SqlDataAdapter
        Dim Conexion As String = Application.Item("Conexion")
        Dim datasetSource As New DataSet
        Dim Comando As String = ""

        datasetSource.Clear()
        Try
            SourceConn = New SqlClient.SqlConnection(Conexion)
            SourceConn.Open()
        Catch
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application.Item("BD") & ", Servidor: " & Application.Item("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The left outer join keeps positions with no matching movements, and isnull turns
            ' their sums into 0. Only movements of type 2 with a product above 0, NumCorte 0, and
            ' dated from the position's FechaCorte up to before FechaHasta are counted. PosAut
            ' keeps only digits and commas, so "3, 5;7" becomes "3,57". An empty PosAut gives "in
            ' ()", which SQL Server rejects, so the catch redirects.
            Comando = "Set DateFormat dmy " & _
                      "Select Descripcion = PosC.Descripcion, PosC.NumPosCarga, " & _
                      "Monto = isnull(Sum(Movs.Monto), 0), Volumen = isnull(Sum(Movs.Volumen), 0), " & _
                      "FechaMenor = Min(PosC.FechaCorte) " & _
                      "From TPosCarga as PosC Left Outer Join " & _
                      "TMovs Movs On PosC.NumPosCarga = Movs.NumPosCarga and PosC.NumEs = Movs.NumEs and Movs.TipoMov = 2 and Movs.Producto > 0 and " & _
                      "PosC.NumPosCarga > 0 and NumCorte = 0 and Movs.Fecha >= PosC.FechaCorte " & _
                      "and  Movs.Fecha < @FechaHasta and PosC.NumEs = " & Session.Item("NumEs").ToString & " Where 	PosC.NumPosCarga in (" & Regex.Replace(Request.Item("PosAut") & "", "[^0-9,]", "") & ") " & _
                      "Group By PosC.NumPosCarga, PosC.Descripcion Order By PosC.NumPosCarga"

            Adaptador = New SqlClient.SqlDataAdapter(Comando, SourceConn)
            ' FechaHasta goes in as a string; the leading Set DateFormat dmy makes SQL Server read
            ' it as day-month-year when comparing it with Movs.Fecha.
            Adaptador.SelectCommand.Parameters.AddWithValue("@FechaHasta", Request.Item("FechaHasta") & "")
            Adaptador.Fill(datasetSource, "TPosCarga")

            DatosPosCargas.DataSource = datasetSource.Tables("TPosCarga").DefaultView()
            DatosPosCargas.DataBind()
            Dim t As Integer
            ' Totals are read back from the rendered grid, with column 4 as amount, column 2 as
            ' volume and column 5 as the earliest cut date, so changing the column layout in
            ' markup changes these sums.
            For t = 0 To DatosPosCargas.Items.Count - 1
                CMontoTotal.Text = CMontoTotal.Text + CDbl(DatosPosCargas.Items(t).Cells(4).Text)
                CVolumenTotal.Text = CVolumenTotal.Text + CDbl(DatosPosCargas.Items(t).Cells(2).Text)
                ' Keeps the earliest FechaMenor over all rows; rows with 10/05 and 08/05 leave
                ' 08/05.
                If CFechaInicial.Text = "" Then
                    CFechaInicial.Text = DatosPosCargas.Items(t).Cells(5).Text
                ElseIf CDate(CFechaInicial.Text) > CDate(DatosPosCargas.Items(t).Cells(5).Text) Then
                    CFechaInicial.Text = DatosPosCargas.Items(t).Cells(5).Text
                End If
            Next
            ' Rounding happens once after summing, so 100.456 + 20.111 shows as 120.57.
            CMontoTotal.Text = Math.Round(CDbl(CMontoTotal.Text), 2)
            CVolumenTotal.Text = Math.Round(CDbl(CVolumenTotal.Text), 2)

        Catch
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=39&error=" & QuitarCambioDeLinea(Err.Description, Comando))
        Finally
            ' The Finally block runs even when the catch redirects, so the connection is closed on
            ' both paths.
            SourceConn.Close()
        End Try
        ' When no position matched, the user goes back to the first step with FechaHasta split
        ' into date and time, and Nada=1 set.
        If DatosPosCargas.Items.Count = 0 Then
            Response.Redirect("/garretec/gasolinera/corteturno/corte_turno1.aspx?Fecha=" & FormatDateTime(CDate(Request.Item("FechaHasta")), DateFormat.ShortDate) & "&Hora=" & FormatDateTime(CDate(Request.Item("FechaHasta")), DateFormat.ShortTime) & "&Nada=1")
        End If
    End Sub

    Private Sub BtnAtras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAtras.Click
        ' PosAut is passed back as PosAutBack so the first step can restore the selection.
        Response.Redirect("/garretec/gasolinera/corteturno/corte_turno1.aspx?PosAutBack=" & Request.Item("PosAut"))
    End Sub

    Private Sub BtnReporteInicial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReporteInicial.Click
        ' The values are URL-encoded first and then JavaScript-encoded so they stay intact inside
        ' the single-quoted script string.
        Response.Write("<script>window.open('/garretec/gasolinera/corteturno/reporte_inicial_corte_turno.aspx?PosCargas=" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.UrlEncode(Request.Item("PosAut") & "")) & "&FechaHasta=" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.UrlEncode(Request.Item("FechaHasta") & "")) & "','ReporteCorteInicial','scrollbars=yes,width=1023,height=690,left=0,top=0');</script>")
    End Sub

    Private Sub BtnAplicarCorte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAplicarCorte.Click
        Dim SourceConn As SqlClient.SqlConnection = Nothing
        Dim Conexion As String = Application.Item("Conexion")
        Dim Comando As New SqlClient.SqlCommand
        Dim cmd As String = New String("")
        Dim trans As SqlClient.SqlTransaction
        Dim NumCorteTurno As Integer
        Dim i As Integer
        Dim reader As SqlDataReader = Nothing
        Try
            SourceConn = New SqlClient.SqlConnection(Conexion)
            SourceConn.Open()
            ' Every statement below runs on this one command and transaction, so a failure at any
            ' step rolls back the header and all the details together.
            trans = SourceConn.BeginTransaction
            Comando.Connection = SourceConn
            Comando.Transaction = trans
        Catch
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application.Item("BD") & ", Servidor: " & Application.Item("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The header spans from the earliest cut date shown on the page (CFechaInicial) to
            ' FechaHasta, and its amount is the rounded total label.
            cmd = "Set DateFormat dmy " & _
                  "Insert Into TCortesTurno (NumEs, Monto, Descripcion, NumUsuarioGarretec, " & _
                  "FechaInicial, FechaFinal) " & _
                  "Values (" & Session.Item("NumEs").ToString & ", @Monto, @Descripcion, " & Session.Item("Usuario_Garretec").ToString & ", " & _
                  "'" & FechaHora(CDate(CFechaInicial.Text)) & "', @FechaHasta)"
            Comando.Parameters.AddWithValue("@Monto", CDbl(CMontoTotal.Text))
            Comando.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            Comando.Parameters.AddWithValue("@FechaHasta", Request.Item("FechaHasta") & "")
            Comando.CommandText = cmd
            Comando.ExecuteNonQuery()
        Catch
            trans.Rollback()
            SourceConn.Close()
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' @@IDENTITY, read on the same connection right after the insert, gives the id that
            ' links each detail row to this header.
            Comando.CommandText = "Select @@IDENTITY as ident"
            reader = Comando.ExecuteReader()
            reader.Read()
            NumCorteTurno = reader.Item("ident")
            reader.Close()
        Catch
            If reader IsNot Nothing Then reader.Close()
            trans.Rollback()
            SourceConn.Close()
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(Err.Description, cmd))
        End Try

        For i = 0 To DatosPosCargas.Items.Count - 1

            Try
                ' Each row passes its position number (column 0), the header id and its amount
                ' (column 4). @FechaHasta still resolves because the parameter added for the
                ' insert stays on Comando.
                cmd = "Set DateFormat dmy " & _
                "Exec CorteTurnoPosCargaDetalle " & Session.Item("NumEs").ToString & ", " & DatosPosCargas.Items(i).Cells(0).Text & ", " & _
                NumCorteTurno.ToString & ", @FechaHasta, " & DatosPosCargas.Items(i).Cells(4).Text
                Comando.CommandText = cmd
                Comando.ExecuteNonQuery()
            Catch
                trans.Rollback()
                SourceConn.Close()
                Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=380&error=" & QuitarCambioDeLinea(Err.Description, cmd))
            End Try
        Next

        Try
            ' The commit is reached only after every detail call has succeeded.
            trans.Commit()
        Catch
            trans.Rollback()
            Response.Redirect(Application.Item("PaginaError") & "?back=-1&err=380&error=" & QuitarCambioDeLinea(Err.Description, cmd))
        Finally
            SourceConn.Close()
        End Try

        ' After a successful cut, the user returns to the first step with the date and time of
        ' FechaHasta.
        Response.Redirect("/garretec/gasolinera/corteturno/corte_turno1.aspx?Fecha=" & FormatDateTime(CDate(Request.Item("FechaHasta")), DateFormat.ShortDate) & "&Hora=" & FormatDateTime(CDate(Request.Item("FechaHasta")), DateFormat.ShortTime))
    End Sub

    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        ' Cancel drops back to the main menu without writing anything.
        Response.Redirect("/garretec/garretec.aspx")
    End Sub
End Class
