''' <summary>
''' Reprints a stored invoice, optionally moving it to a new folio of the session's series first.
''' Page_Load opens one SQL transaction and reads the workstation's tax rate. With NuevoFolio=1 it
''' copies the invoice under the series' next number, cancels the old row and repoints its movements
''' and items; otherwise it only reads the series description and original issue date. It then logs
''' the reprint, commits, cancels the electronic invoice when flagged, has Facturas print, and
''' redirects to the listing chosen by the request. Most failing steps end in a redirect, usually to
''' the configured error page.
''' </summary>
Public Class reimpresion_factura
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'NOTA: el Diseñador de Web Forms requiere la siguiente declaración del marcador de posición.
    'No se debe eliminar.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' InitializeComponent is empty, so this handler sets nothing up before Load runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Every step runs on the shared Comando, which carries the connection and transaction, so
    ''' statements must run one after another and each reader must be closed before the next command
    ''' executes.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Comando As New SqlClient.SqlCommand
        Dim strsql As String = ""
        Dim Conexion As SqlClient.SqlConnection = Nothing
        Dim Tran As SqlClient.SqlTransaction
        Dim Conn As String = Application("Conexion")
        Dim Resultado As String
        Dim FechaEmisionOriginal As String = ""
        Dim NuevoFolio As Boolean = False
        Dim RS As SqlClient.SqlDataReader = Nothing
        Dim Fecha_Emision As String
        Dim Fecha_Pago As String
        ' These start as the invoice being reprinted; in the new-folio path they are overwritten
        ' with the new folio and series, so later statements that need the original invoice read
        ' Request again instead.
        Dim NumFactura As Integer = CInt(Request("NumFactura"))
        Dim NumSerie As Integer = CInt(Request("NumSerie"))
        Dim Serie_Factura As String = Request("Serie_Factura")
        Dim Concepto, InfoAdicional As String
        Dim NombreArchivoFacturaElectronica As String
        Dim Monto, MontoPagado As Double
        Dim TipoPago As String
        Dim NumUsuario As Integer
        Dim NumEmpresa As Integer
        Dim NumEs As Integer
        Dim TipoFactura As String
        Dim NumFacturaSustituta As String
        Dim IVA As Integer
        Dim PathPdf As String
        Dim CarpetaFacturaElectronica As String
        Dim SerieElectronica As Integer

        ' With no series chosen, the page's own URL and parameters are kept in Session("Regresar")
        ' so the selection page can send the user back here afterwards.
        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/garretec/facturacion/reimpresion_factura.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumFactura=" & NumFactura.ToString & "&NumSerie=" & NumSerie.ToString & "&NuevoFolio=" & Request("NuevoFolio") & "&TipoBusqueda=" & Request("TipoBusqueda")
            Response.Redirect("/garretec/facturacion/selecciona_serie.aspx")
        End If

        Try
            Conexion = New SqlClient.SqlConnection(Conn)
            Conexion.Open()
            ' One transaction spans the new row, the cancellation, the counter increment, the
            ' reassignments and the log entry, so they commit or roll back together.
            Tran = Conexion.BeginTransaction()
            Comando.Connection = Conexion
            Comando.Transaction = Tran
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The row must match both the client host name and the session's NumEs; the subquery
            ' pulls IVA from TEstaciones for that station. If no row comes back, reading fails and
            ' the user is sent to register the workstation.
            strsql = "Select NumEs, IVA=(Select IVA From TEstaciones Where NumEs = TEstacionesTrabajo.NumEs) From TEstacionesTrabajo" & _
                     " Where NombreMaquina = @NombreMaquina and NumEs = " & Session("NumEs").ToString
            Comando.CommandText = strsql
            Comando.Parameters.Clear()
            Comando.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            RS = Comando.ExecuteReader()
            RS.Read()
            IVA = CInt(RS("IVA"))
            NumEs = CInt(RS("NumEs"))
            RS.Close()
        Catch
            If RS IsNot Nothing Then RS.Close()
            Conexion.Close()
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        If Request("NuevoFolio") = "1" Then
            NuevoFolio = True
            Try
                ' UpdLock holds the series row until commit, so a concurrent reissue cannot read
                ' the same counter. The value read becomes the new invoice number and is
                ' incremented later in this transaction: a counter of 120 gives invoice 120 and
                ' leaves 121.
                strsql = "Select 	NumSerie, Descripcion, NumFacturaSerie From TSeriesFact With (UpdLock) " &
                        "Where NumSerie = " + (Session("NumSerie1"))
                Comando.CommandText = strsql
                RS = Comando.ExecuteReader()
                RS.Read()
                NumFactura = CInt(RS("NumFacturaSerie"))
                NumSerie = CInt(RS("NumSerie"))
                ' This control's text later names the output file for the printed invoice.
                CDescripcionSerie.Text = CStr(RS("Descripcion"))
                RS.Close()
            Catch
                Conexion.Close()
                Session("Regresar") = "/garretec/facturacion/reimpresion_factura.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumFactura=" & NumFactura.ToString & "&NumSerie=" & NumSerie.ToString & "&NuevoFolio=" & Request("NuevoFolio") & "&TipoBusqueda=" & Request("TipoBusqueda")
                Response.Redirect("/garretec/facturacion/selecciona_impresora.aspx")
            End Try

            Try
                ' Uses the request's numbers, because NumFactura and NumSerie now hold the new
                ' folio.
                strsql = "Select * From TFacturas Where Numfactura = " & CInt(Request("NumFactura")).ToString & " and NumSerie = " & CInt(Request("NumSerie")).ToString
                Comando.CommandText = strsql
                RS = Comando.ExecuteReader()
                RS.Read()
                NumEmpresa = CInt(RS("NumEmpresa"))
                ' The copy keeps the original issue date; both variables receive the same date and
                ' time text.
                Fecha_Emision = FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortDate) & " " & FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortTime)
                FechaEmisionOriginal = FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortDate) & " " & FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortTime)
                Concepto = CStr(RS("Concepto"))
                NumUsuario = CInt(RS("NumUsuario"))
                Monto = CDbl(RS("Monto"))
                MontoPagado = CDbl(RS("MontoPagado"))
                TipoPago = CStr(RS("TipoPago"))
                InfoAdicional = CStr(RS("InfoAdicional"))
                TipoFactura = CStr(RS("TipoFactura"))
                SerieElectronica = CInt(RS("SerieElectronica"))
                ' CStr fails on a NULL column, so a missing substitute number becomes an empty
                ' string.
                Try
                    NumFacturaSustituta = CStr(RS("NumFacturaSustituta"))
                Catch
                    NumFacturaSustituta = ""
                End Try
                ' Fecha_Pago is optional: if converting it throws, the Catch builds the same
                ' insert without that column. Set DateFormat dmy tells SQL Server to read the
                ' quoted date literals as day, month, year.
                Try
                    Fecha_Pago = FormatDateTime(CDate(RS("Fecha_Pago")), DateFormat.ShortDate) & " " & FormatDateTime(CDate(RS("Fecha_Pago")), DateFormat.ShortTime)
                    strsql = "Set DateFormat dmy Insert Into TFacturas (NumFactura, NumEmpresa, Fecha_Emision, Concepto, NumUsuario, Monto, MontoPagado, TipoPago, InfoAdicional, NumSerie, " &
                    "TipoFactura, NumFacturaSustituta, Fecha_Pago) " &
                             "Values(" & NumFactura.ToString & ", " & NumEmpresa.ToString & ",'" & Fecha_Emision & "',@Concepto," & NumUsuario.ToString & "," & Monto.ToString & "," _
                             & MontoPagado.ToString & ",@TipoPago,@InfoAdicional," & NumSerie.ToString & ", @TipoFactura, @NumFacturaSustituta,'" & Fecha_Pago & "')"
                Catch
                    strsql = "Set DateFormat dmy Insert Into TFacturas (NumFactura, NumEmpresa, Fecha_Emision, Concepto, NumUsuario, Monto, MontoPagado, TipoPago, InfoAdicional, NumSerie, " &
                             "TipoFactura, NumFacturaSustituta) " & _
                             "Values(" & NumFactura.ToString & ", " & NumEmpresa.ToString & ",'" & Fecha_Emision & "',@Concepto," & NumUsuario.ToString & "," & Monto.ToString & "," _
                             & MontoPagado.ToString & ",@TipoPago,@InfoAdicional," & NumSerie.ToString & ", @TipoFactura, @NumFacturaSustituta)"
                End Try

                ' The reader is closed before ExecuteNonQuery, since the connection cannot run a
                ' command while a reader is still open on it.
                RS.Close()
                Comando.CommandText = strsql
                ' Clearing drops the @NombreMaquina parameter left from the workstation query.
                Comando.Parameters.Clear()
                Comando.Parameters.AddWithValue("@Concepto", Concepto)
                Comando.Parameters.AddWithValue("@InfoAdicional", InfoAdicional)
                Comando.Parameters.AddWithValue("@NumFacturaSustituta", NumFacturaSustituta)
                Comando.Parameters.AddWithValue("@TipoPago", TipoPago)
                Comando.Parameters.AddWithValue("@TipoFactura", TipoFactura)
                Comando.ExecuteNonQuery()
            Catch
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=251&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

            Try
                ' The original row stays but is flagged cancelled; from here on, a failure rolls
                ' back everything done so far in the transaction.
                strsql = "Update TFacturas set Cancelada = 1 Where NumFactura = " & CInt(Request("NumFactura")).ToString & " and NumSerie = " & CInt(Request("NumSerie")).ToString
                Comando.CommandText = strsql
                Comando.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=118&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

            Try
                ' Advances the series counter past the number just taken, under the lock acquired
                ' above.
                strsql = "Update TSeriesFact set NumFacturaSerie = NumFacturaSerie + 1 Where NumSerie = " & NumSerie.ToString
                Comando.CommandText = strsql
                Comando.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=118&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

            Try
                ' Movements of the original invoice are moved to the new number so they follow the
                ' reissued invoice.
                strsql = "Update TMovs set NumFactura = " & NumFactura.ToString & ", NumSerie = " & NumSerie.ToString & " Where NumFactura = " & CInt(Request("NumFactura")).ToString & " and NumSerie = " & CInt(Request("NumSerie")).ToString
                Comando.CommandText = strsql
                Comando.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=118&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

            Try
                ' Invoice items are repointed the same way, leaving the cancelled original with no
                ' items of its own.
                strsql = "Update TArticulosFactura set NumFactura = " & NumFactura.ToString & ", NumSerie = " & NumSerie.ToString & " Where NumFactura = " & CInt(Request("NumFactura")).ToString & " and NumSerie = " & CInt(Request("NumSerie")).ToString
                Comando.CommandText = strsql
                Comando.ExecuteNonQuery()
            Catch
                Tran.Rollback()
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=118&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

        Else
            Try
                ' Without a new folio nothing is written except the log entry; the description
                ' comes from the series given in the request.
                strsql = "Select Descripcion From TSeriesFact Where NumSerie = " & NumSerie.ToString
                Comando.CommandText = strsql
                RS = Comando.ExecuteReader()
                RS.Read()
                CDescripcionSerie.Text = CStr(RS("Descripcion"))
                RS.Close()
            Catch
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

            Try
                ' Only the issue date is needed, for the storage folder name and the printing
                ' call.
                strsql = "Set DateFormat DMY Select Fecha_Emision From TFacturas Where Numfactura = " & CInt(Request("NumFactura")).ToString & " and NumSerie = " & CInt(Request("NumSerie")).ToString
                Comando.CommandText = strsql
                RS = Comando.ExecuteReader()
                RS.Read()
                FechaEmisionOriginal = FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortDate) & " " & FormatDateTime(CDate(RS("Fecha_Emision")), DateFormat.ShortTime)
                RS.Close()
            Catch
                Conexion.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
            End Try

        End If

        'Insertar movimiento en bitacora
        Try
            ' The log uses the final numbers, so in the new-folio path it records the new invoice,
            ' not the original.
            strsql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumFactura, NumSerie, Descripcion) Values (" & Session("Usuario_GARRETEC").ToString & "," & NumFactura.ToString & ", " & NumSerie.ToString & ",'ReImpresion de Factura')"
            Comando.CommandText = strsql
            Comando.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=118&ref=ReImpresion de Factura: " + Serie_Factura + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
        End Try

        'Fin de transaccion
        Try
            ' Finally closes the connection whether the commit succeeds or not.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
        Finally
            Conexion.Close()
        End Try

        ' SerieElectronica is only read in the new-folio path; otherwise it stays 0. The
        ' cancellation targets the original numbers from Request and runs after the commit,
        ' outside the transaction.
        If SerieElectronica = "1" Then
            Facturas.CancelarFacturaElectronica(Conn, Request("NumFactura"), Request("NumSerie"))
        End If

        '------------------ IMPRESION DE LA FACTURA ---------------
        NombreArchivoFacturaElectronica = ""
        ' Folder name is the year followed by the two-digit month, so month 7 gives the year
        ' digits then 07.
        CarpetaFacturaElectronica = System.String.Format("{0}{1}", CDate(FechaEmisionOriginal).Year.ToString(), CDate(FechaEmisionOriginal).Month.ToString().PadLeft(2, "0"c))

        ' Prints under the new or original numbers, passing the original issue date and whether a
        ' new folio was issued.
        Resultado = Facturas.ImprimirFactura(Conn, NumFactura.ToString, NumSerie.ToString, IVA.ToString, FechaEmisionOriginal, NuevoFolio, Application("BD_FEC"), False, False)

        Try
            ' "0" and "1" are failure results sent to the error page; any other value is printable
            ' output handed to GenerarArchivoFactura.
            Select Case Resultado
                Case "0" 'error
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))

                Case "1" ' error al imprimir
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))

                Case Else
                    ' The output file is "F" plus the trimmed series description plus ".txt"
                    ' inside the configured invoices folder.
                    PathPdf = Server.MapPath(Application("FolderFacturas") + "F" + Trim(CDescripcionSerie.Text) & ".txt")
                    ' A result starting with "00" carries the electronic invoice file name after
                    ' the prefix: "00ABC" gives "ABC".
                    If Left(Resultado, 2) = "00" Then
                        NombreArchivoFacturaElectronica = Right(Resultado, Resultado.Length - 2)
                    End If
                    ' A "01" result is shown as a message: "01Sin timbre" becomes "MENSAJE Sin
                    ' timbre".
                    If Left(Resultado, 2) = "01" Or Left(Resultado, 7) = "MENSAJE" Then
                        NombreArchivoFacturaElectronica = ("MENSAJE " & Right(Resultado, Resultado.Length - 2))
                    End If
                    Facturas.GenerarArchivoFactura(PathPdf, Trim(CDescripcionSerie.Text), Resultado, Request.ServerVariables("REMOTE_ADDR"))
            End Select
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=911&error=" + encripta.QuitarCambioDeLinea(Err.Description, strsql))
        End Try

        ' Search type 1 returns to the list by company and 2 to the list by invoice range; both
        ' receive the folder and file name. Any other value causes no redirect, and the page
        ' renders itself.
        Select Case Request("tipobusqueda")
            Case "1"
                Response.Redirect("/garretec/facturacion/listar_facturas.aspx?CarpetaEnFE_PDF=" & CarpetaFacturaElectronica & "&NombreArchivoFacturaElectronica=" & NombreArchivoFacturaElectronica & "&NumEmpresa=" & Request("NumEmpresa"))
            Case "2"
                Response.Redirect("/garretec/facturacion/listar_solo_facturas.aspx?CarpetaEnFE_PDF=" & CarpetaFacturaElectronica & "&NombreArchivoFacturaElectronica=" & NombreArchivoFacturaElectronica & "&FacturaInicial=" & Request("FacturaInicial") & "&FacturaFinal=" & Request("FacturaFinal"))
        End Select

    End Sub

End Class
