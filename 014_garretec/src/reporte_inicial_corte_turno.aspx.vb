' Builds an opening shift-cut report for the station in Session("NumEs"), limited to the cutoff
' date FechaHasta and the position list PosCargas from the request. Page_Load works in order on
' one connection and one transaction. It reads the station header into labels, fills a temporary
' table, binds a stored procedure's result to Datos, then binds per-product totals to Totales. Any
' failed step redirects to the application's error page. The link button opens
' reporte_inicial_corte_turno_excel.aspx in a separate window with the same request values.
Imports System.Data.SqlClient

Partial Class reporte_inicial_corte_turno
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

  ''' <summary>
  ''' Returns the list unchanged when it is Nothing or holds only digits, commas and whitespace, so
  ''' "3, 5,7" passes as is. Anything else, such as "3;5", becomes "". An empty string matches the
  ''' pattern and comes back empty.
  ''' </summary>
  Private Function ListaNumerica(ByVal Lista As String) As String
    If Lista Is Nothing OrElse System.Text.RegularExpressions.Regex.IsMatch(Lista, "^[0-9,\s]*$") Then Return Lista
    Return ""
  End Function

  ''' <summary>
  ''' Each step uses the same Cmd, so the connection and transaction set up first must exist before
  ''' any query runs. Response.Redirect with one argument ends the request, so no later step runs
  ''' after a failed one.
  ''' </summary>
  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim Cmd As New SqlClient.SqlCommand, Tabla As SqlClient.SqlDataReader = Nothing, cn As SqlClient.SqlConnection = Nothing
    Dim Sql As String = "", ConexionString As String = CStr(Application("Conexion"))
    Dim i As Int32, Tr As SqlClient.SqlTransaction = Nothing, TotalDeVolumen As Double, TotalDeMonto As Double

    Try
      cn = New SqlClient.SqlConnection(ConexionString)
      cn.Open()
      ' Attaching Tr to Cmd puts every later command in this one transaction.
      Tr = cn.BeginTransaction
      Cmd.Connection = cn
      Cmd.Transaction = Tr

    Catch
      ' The error page gets the database and server names from application state along with the
      ' error description.
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, "")))
    End Try

    Try
      Sql = "Select RazonSocial, Siglas, RFC, ClavePemex, Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), Telefono, Fax " & _
            "From TEstaciones Where NumEs = " & Session("NumEs").ToString


      Cmd.CommandText = Sql
      Tabla = Cmd.ExecuteReader
      ' If no station row exists, or a field is NULL, reading the fields throws and the Catch
      ' below redirects.
      Tabla.Read()

      LRazonSocial.Text = CStr(Tabla("RazonSocial"))
      LSiglas.Text = CStr(Tabla("Siglas"))
      LDireccion.Text = CStr(Tabla("Direccion"))
      LCiudad.Text = CStr(Tabla("Ciudad"))
      LTelefono.Text = CStr(Tabla("Telefono"))
      LFax.Text = CStr(Tabla("Fax"))
      LRFC.Text = CStr(Tabla("RFC"))
      Tabla.Close()

    Catch
      cn.Close()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))
    End Try

    Try

      ' "Set DateFormat dmy" makes SQL Server read the FechaHasta literal as day-month-year.
      ' Quotes in it are doubled. Each loading position is paired with each of its Producto1 to
      ' Producto3 products. Movements with TipoMov 2 and NumCorte 0, dated from the position's
      ' FechaCorte up to but not including FechaHasta, are summed per pair. The left join keeps
      ' pairs with no movements, and isnull turns their sums into 0. The result goes into a temp
      ' table that exists for this connection.
      Sql = "Set DateFormat dmy " & _
            "Select" & vbTab & "Descripcion = PosC.Descripcion, " & _
            "PC = PosC.NumPosCarga, " & _
            "P = Prod.Producto, " & _
            "'Producto' = Prod.Descripcion, " & _
            "Monto = isnull(Sum(Movs.Monto), 0), " & _
            "Volumen = isnull(Sum(Movs.Volumen), 0), " & _
            "TotalizadorInicial = Max(Movs.Totalizador), " & _
            "TotalizadorFinal = Max(Movs.Totalizador), " & _
            "Diferencia = Max(Movs.Totalizador) " & _
            "into #ReporteInicialCorteTurno " & _
            "From " & vbTab & "TPosCarga as PosC " & _
            "Inner Join TProductos as Prod ON " & _
            "PosC.Producto1 = Prod.Producto or PosC.Producto2 = Prod.Producto or PosC.Producto3 = Prod.Producto " & _
            "Left Outer Join TMovs Movs ON " & _
            "Prod.Producto = Movs.Producto and PosC.NumPosCarga = Movs.NumPosCarga and Movs.Fecha >= PosC.FechaCorte and Movs.Fecha < '" & Replace(Request("FechaHasta"), "'", "''") & "' and TipoMov = 2 and NumCorte = 0 " & _
            "Where " & vbTab & "PosC.NumEs = " & Session("NumEs").ToString & " and " & _
            "Prod.Producto > 0 and " & _
            "PosC.NumPosCarga in (" & ListaNumerica(Request("PosCargas")) & ") " & _
            "Group By PosC.NumPosCarga, Prod.Producto, PosC.Descripcion, Prod.Descripcion " & _
            "Order By PosC.NumPosCarga, Prod.Producto"

      Cmd.CommandText = Sql
      Cmd.ExecuteNonQuery()

    Catch
      Tr.Rollback()
      cn.Close()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))
    End Try

    Try

      ' The procedure gets the station number and the quoted cutoff date, and its result set
      ' becomes the rows of Datos.
      Sql = "Exec ReporteInicialCorteTurno " & Session("NumEs").ToString & ", '" & Replace(Request("FechaHasta"), "'", "''") & "'"

      Cmd.CommandText = Sql
      Tabla = Cmd.ExecuteReader

      Datos.DataSource = Tabla
      Datos.DataBind()
      Tabla.Close()

    Catch
      If Tabla IsNot Nothing Then Tabla.Close()
      Tr.Rollback()
      cn.Close()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))
    End Try

    For i = 0 To Datos.Items.Count - 1
      ' For each row, column 7 is set to column 6 minus column 5, rounded to two decimals: 1500.25
      ' and 1200.10 give 300.15. This runs outside any Try, so non-numeric cell text makes CDbl
      ' throw past the error redirects.
      Datos.Items(i).Cells(7).Text = Math.Round((CDbl(Datos.Items(i).Cells(6).Text) - CDbl(Datos.Items(i).Cells(5).Text)), 2).ToString
    Next

    Try

      ' Sums volume and amount per product over the selected positions, using the same date window
      ' and movement filters as the temp table.
      Sql = "Set DateFormat dmy " & _
            "Select P=TMovs.Producto, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
            "Sum(TMovs.Volumen) as Volumen, Sum(TMovs.Monto) as Monto " & _
            "From TMovs, TPosCarga " & _
            "Where " & vbTab & "TMovs.NumPosCarga = TPosCarga.NumPosCarga and TMovs.NumEs = TPosCarga.NumEs and " & _
            "Fecha >= TPosCarga.FechaCorte and Fecha < '" & Replace(Request("FechaHasta"), "'", "''") & "' and TMovs.NumPosCarga in (" & ListaNumerica(Request("PosCargas")) & ") and " & _
            "TMovs.NumEs = " & Session("NumEs").ToString & " and TMovs.Producto in (TPosCarga.Producto1, TPosCarga.Producto2, TPosCarga.Producto3) " & _
            "and TipoMov = 2 and NumCorte = 0 " & _
            "Group By TMovs.Producto"

      Cmd.CommandText = Sql
      Tabla = Cmd.ExecuteReader

      Totales.DataSource = Tabla
      Totales.DataBind()
      Tabla.Close()

    Catch
      If Tabla IsNot Nothing Then Tabla.Close()
      Tr.Rollback()
      cn.Close()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))
    End Try

    Try
      For i = 0 To Totales.Items.Count - 1
        ' Accumulates cell 2 as the amount total and cell 1 as the volume total across all bound
        ' rows.
        TotalDeMonto += CDbl(Totales.Items(i).Cells(2).Text)
        TotalDeVolumen += CDbl(Totales.Items(i).Cells(1).Text)
      Next
      Totales.Dispose()

      ' Footers show the amount as currency and the volume as a number, both with two decimals.
      Totales.Columns(2).FooterText = FormatCurrency(TotalDeMonto, 2)
      Totales.Columns(1).FooterText = FormatNumber(TotalDeVolumen, 2)

    Catch
      cn.Close()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))
    End Try

    Try

      ' Runs the same per-product query again and rebinds Totales. The Finally closes the
      ' connection whether this step succeeds or fails.
      Sql = "Set DateFormat dmy " & _
            "Select P=TMovs.Producto, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
            "Sum(TMovs.Volumen) as Volumen, Sum(TMovs.Monto) as Monto " & _
            "From TMovs, TPosCarga " & _
            "Where " & vbTab & "TMovs.NumPosCarga = TPosCarga.NumPosCarga and TMovs.NumEs = TPosCarga.NumEs and " & _
            "Fecha >= TPosCarga.FechaCorte and Fecha < '" & Replace(Request("FechaHasta"), "'", "''") & "' and TMovs.NumPosCarga in (" & ListaNumerica(Request("PosCargas")) & ") and " & _
            "TMovs.NumEs = " & Session("NumEs").ToString & " and TMovs.Producto in (TPosCarga.Producto1, TPosCarga.Producto2, TPosCarga.Producto3) " & _
            "and TipoMov = 2 and NumCorte = 0 " & _
            "Group By TMovs.Producto"

      Cmd.CommandText = Sql
      Tabla = Cmd.ExecuteReader

      Totales.DataSource = Tabla
      Totales.DataBind()
      Tabla.Close()

    Catch
      Tr.Rollback()
      Response.Redirect(CStr(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql)))

    Finally
      cn.Close()
    End Try

    ' The period label shows the raw request date, HTML-encoded.
    LPeriodo.Text = Server.HtmlEncode(Request("FechaHasta"))
    LFechaEmision.Text = Fechas.FechaHora(CStr(Now))

  End Sub

  ''' <summary>
  ''' The request values are URL-encoded and then JavaScript-string-encoded before going into the
  ''' script. ConTitulo is "1" or "0" from ChkTitulo. Because the target window is named, repeated
  ''' clicks reuse that window.
  ''' </summary>
  Private Sub LinkButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton1.Click
    Dim Titulo As String

    If ChkTitulo.Checked Then Titulo = "1" Else Titulo = "0"
    Response.Write("<script>window.open('reporte_inicial_corte_turno_excel.aspx?FechaHasta=" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.UrlEncode(Request("FechaHasta"))) & "&PosCargas=" & System.Web.HttpUtility.JavaScriptStringEncode(System.Web.HttpUtility.UrlEncode(Request("PosCargas"))) & "&ConTitulo=" & Titulo & "','ReporteInicialCorteTurnoExcel');</script>")
  End Sub

End Class
