Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data.SqlClient

' Impresion de facturas: arma el texto de una factura con el formato de la serie y lo deja en el
' archivo de impresion.
Public Module Facturas
    ' Elementos de TElementosFact (database/02_catalogos.sql) que se llenan con datos de la factura.
    Private Const ElemRazonSocial As Integer = 1, ElemRFC As Integer = 2, ElemDireccion As Integer = 3, ElemColonia As Integer = 4
    ''' <summary>
    ''' Elements 7 to 10 (ElemCantidad to ElemImporte) are the article columns, and their numbers
    ''' must stay consecutive. ImprimirFactura reads each article array at Elemento - ElemCantidad,
    ''' so 7 is the quantity, 8 the description, 9 the price and 10 the amount.
    ''' </summary>
    Private Const ElemCiudad As Integer = 5, ElemFecha As Integer = 6, ElemCantidad As Integer = 7, ElemImporte As Integer = 10
    Private Const ElemSubtotal As Integer = 11, ElemIVA As Integer = 12, ElemTotal As Integer = 13, ElemImporteLetra As Integer = 14
    Private Const ElemFolio As Integer = 15

    ' Regresa "0" si no hubo conexion, "1" si fallo la consulta, o el texto de la factura.
    ' Con un elemento encimado en otro regresa "Error:<elemento>:". La factura electronica regresa
    ' "00<archivo>" o "01<mensaje>" segun la respuesta del programa de facturacion electronica.
    Public Function ImprimirFactura(ByVal Conexion As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal IVA As Double, ByVal FechaEmision As Date, ByVal NuevoFolio As Boolean, ByVal BaseDatosFEC As String, ByVal Electronica As Boolean, ByVal Cancelada As Boolean) As String
        ' Declared outside both Try blocks so that the Finally of the second block can close it.
        ' If the open fails, the function returns "0" before that block is entered.
        Dim Conn As SqlConnection
        Try
            Conn = New SqlConnection(Conexion)
            Conn.Open()
        Catch
            ' "0" (no connection) is kept apart from "1" (failed query), so the caller can tell
            ' the two cases apart.
            Return "0"
        End Try

        ' The Finally below closes the connection on every exit from this block: the electronic
        ' path, an early "1", an "Error:" return and the finished text.
        Try
            If Electronica Then
                ' The open connection is used for the request row. The connection string is passed
                ' as well because factFacturas opens its own connection to poll for the answer.
                Return GenerarFacturaElectronica(Conn, Conexion, NumFactura, NumSerie)
            End If

            ' One command serves every query below. @NumFactura and @NumSerie stay attached the
            ' whole time, and @NumFormatoFactura is added only once, just before the position
            ' query.
            Dim Cmd As New SqlCommand("", Conn)
            Cmd.Parameters.AddWithValue("@NumFactura", NumFactura)
            Cmd.Parameters.AddWithValue("@NumSerie", NumSerie)

            ' Factura, serie, formato y cliente
            Dim Datos As New Collections.Generic.Dictionary(Of Integer, String)
            Dim NumFormato As Integer, TamanoFact As Integer, NumArtFact As Integer, IVADesglosado As Integer
            Dim Monto As Double
            Cmd.CommandText = "Select F.Monto, S.Descripcion As Serie, S.NumFormatoFactura, " & _
                "T.TamañoFact, T.NumArtFact, T.IVADesglosado, E.RazonSocial, E.RFC, E.Direccion, E.Colonia, E.Ciudad, E.CodigoPostal " & _
                "From TFacturas F Join TSeriesFact S On S.NumSerie = F.NumSerie " & _
                "Join TTFormatoFactura T On T.NumFormatoFactura = S.NumFormatoFactura " & _
                "Left Join TEmpresas E On E.NumEmpresa = F.NumEmpresa " & _
                "Where F.NumFactura = @NumFactura and F.NumSerie = @NumSerie"
            ' A missing invoice, serie or format row gives the same "1" as a failed query. The
            ' reader is closed by the Using before the value is returned.
            Using Dr As SqlDataReader = Cmd.ExecuteReader()
                If Not Dr.Read() Then Return "1"
                NumFormato = CInt(Dr("NumFormatoFactura"))
                TamanoFact = CInt(Dr("TamañoFact"))
                NumArtFact = CInt(Dr("NumArtFact"))
                IVADesglosado = CInt(Dr("IVADesglosado"))
                Monto = CDbl(Dr("Monto"))
                ' Folio is the trimmed serie followed by the number: serie "A " and factura 123
                ' give "A123".
                Datos(ElemFolio) = Trim(Dr("Serie") & "") & NumFactura.ToString
                Datos(ElemFecha) = FormatDateTime(FechaEmision, DateFormat.ShortDate)
                Datos(ElemRazonSocial) = Trim(Dr("RazonSocial") & "")
                Datos(ElemRFC) = Trim(Dr("RFC") & "")
                Datos(ElemDireccion) = Trim(Dr("Direccion") & "")
                Datos(ElemColonia) = Trim(Dr("Colonia") & "")
                ' The postal code is appended only when it is not blank: "Puebla" and "72000" give
                ' "Puebla C.P. 72000"; an empty code leaves "Puebla".
                Datos(ElemCiudad) = Trim(Dr("Ciudad") & "") & If(Trim(Dr("CodigoPostal") & "") <> "", " C.P. " & Trim(Dr("CodigoPostal") & ""), "")
            End Using

            ' El IVA es el de los articulos (con IEPS no sale del monto con la tasa)
            Cmd.CommandText = "Select IsNull(Sum(TotalIVA), 0) From TArticulosFactura Where NumFactura = @NumFactura and NumSerie = @NumSerie"
            ' IsNull turns an invoice with no articles into 0, so CDbl never receives DBNull.
            Dim IVAFactura As Double = CDbl(Cmd.ExecuteScalar())
            ' Subtotal is the total minus the articles' IVA: Monto 116 and IVA 16 give "100.00".
            ' FormatNumber groups digits with the current culture.
            Datos(ElemSubtotal) = FormatNumber(Monto - IVAFactura, 2)
            Datos(ElemIVA) = FormatNumber(IVAFactura, 2)
            Datos(ElemTotal) = FormatNumber(Monto, 2)
            Datos(ElemImporteLetra) = ImporteConLetra(Monto)

            ' Articulos: un renglon cada uno a partir del renglon de su elemento
            Dim Articulos As New Collections.Generic.List(Of String())
            Cmd.CommandText = "Select Volumen, Descripcion, Precio, Monto, TotalIVA From TArticulosFactura Where NumFactura = @NumFactura and NumSerie = @NumSerie"
            Using Dr As SqlDataReader = Cmd.ExecuteReader()
                ' At most NumArtFact articles are kept, and never fewer than one slot, so a format
                ' with 0 still prints the first article; later rows are dropped.
                While Dr.Read() And Articulos.Count < Math.Max(NumArtFact, 1)
                    ' A null price or amount counts as 0 in the arithmetic below. The printed
                    ' price column is still left blank when Precio is null.
                    Dim Precio As Double = If(IsDBNull(Dr("Precio")), 0, CDbl(Dr("Precio")))
                    Dim Importe As Double = If(IsDBNull(Dr("Monto")), 0, CDbl(Dr("Monto")))
                    ' With IVA broken out, the amount is shown net of IVA and the unit price is
                    ' recomputed from it: Monto 116, TotalIVA 16 and Volumen 10 give Importe 100
                    ' and Precio 10. A null or zero volume keeps the stored price.
                    If IVADesglosado = 1 Then
                        Importe = Importe - If(IsDBNull(Dr("TotalIVA")), 0, CDbl(Dr("TotalIVA")))
                        If Not IsDBNull(Dr("Volumen")) AndAlso CDbl(Dr("Volumen")) <> 0 Then Precio = Importe / CDbl(Dr("Volumen"))
                    End If
                    ' The column order matches elements 7 to 10. Quantity and amount use 2
                    ' decimals and price uses 4; a null quantity or price prints as an empty
                    ' field.
                    Articulos.Add(New String() {If(IsDBNull(Dr("Volumen")), "", FormatNumber(Dr("Volumen"), 2)), Trim(Dr("Descripcion") & ""), _
                        If(IsDBNull(Dr("Precio")), "", FormatNumber(Precio, 4)), FormatNumber(Importe, 2)})
                End While
            End Using

            ' Posiciones del formato
            Dim Lineas As New Collections.Generic.List(Of Char())
            Dim Ocupado As New Collections.Generic.List(Of Boolean())
            Cmd.Parameters.AddWithValue("@NumFormatoFactura", NumFormato)
            ' Positions with row 0 or less are never printed. Ordering by row and then column
            ' means an overlap is reported against the element placed later.
            Cmd.CommandText = "Select P.NumElementoFact, P.Renglon, P.Columna, P.Tamaño, P.Alineacion, E.Descripcion From TPosFactura P Join TElementosFact E On E.NumElementoFact = P.NumElementoFact Where P.NumFormatoFactura = @NumFormatoFactura and P.Renglon > 0 Order By P.Renglon, P.Columna"
            Using Dr As SqlDataReader = Cmd.ExecuteReader()
                While Dr.Read()
                    Dim Elemento As Integer = CInt(Dr("NumElementoFact"))
                    ' A column below 1 is moved to 1, because Colocar indexes columns from 1.
                    Dim Renglon As Integer = CInt(Dr("Renglon")), Columna As Integer = Math.Max(CInt(Dr("Columna")), 1)
                    Dim Tamano As Integer = CInt(Dr("Tamaño")), Alineacion As Integer = CInt(Dr("Alineacion"))
                    Dim Textos As New Collections.Generic.List(Of String)
                    ' An article element yields one text per article, placed on consecutive rows
                    ' from the element's row: quantity at row 20 with 3 articles fills rows 20, 21
                    ' and 22.
                    If Elemento >= ElemCantidad And Elemento <= ElemImporte Then
                        For Each A As String() In Articulos
                            Textos.Add(A(Elemento - ElemCantidad))
                        Next
                    ElseIf Datos.ContainsKey(Elemento) Then
                        Textos.Add(Datos(Elemento))
                    End If
                    For i As Integer = 0 To Textos.Count - 1
                        ' The first overlap stops the whole invoice. The element's description
                        ' from TElementosFact is put between "Error:" and ":".
                        If Not Colocar(Lineas, Ocupado, Renglon + i, Columna, Tamano, Alineacion, Textos(i)) Then
                            Return "Error:" & Trim(Dr("Descripcion") & "") & ":"
                        End If
                    Next
                End While
            End Using

            Dim Texto As New Text.StringBuilder
            ' The text has at least TamanoFact lines, padded with empty lines, and more if a
            ' position falls lower: TamanoFact 40 with row 30 as the last used gives 40 lines, the
            ' last 10 empty. Trailing spaces are trimmed from each line.
            For i As Integer = 0 To Math.Max(TamanoFact, Lineas.Count) - 1
                If i < Lineas.Count Then Texto.Append(New String(Lineas(i)).TrimEnd())
                Texto.Append(vbCrLf)
            Next
            Return Texto.ToString()
        Catch
            ' Any exception here, including one from the electronic request, ends up as "1".
            Return "1"
        Finally
            Conn.Close()
        End Try
    End Function

    ' Pone el texto en el renglon y columna (desde 1) con su tamano y alineacion (1 izquierda, 2
    ' derecha). Regresa False si se encima con otro elemento.
    Private Function Colocar(ByVal Lineas As Collections.Generic.List(Of Char()), ByVal Ocupado As Collections.Generic.List(Of Boolean()), ByVal Renglon As Integer, ByVal Columna As Integer, ByVal Tamano As Integer, ByVal Alineacion As Integer, ByVal Texto As String) As Boolean
        ' A size of 0 or less makes the field exactly as long as the text.
        If Tamano <= 0 Then Tamano = Texto.Length
        If Texto.Length > Tamano Then Texto = Texto.Substring(0, Tamano)
        ' The text is cut, then padded to the size: size 8, alignment 2 and "12.50" give "
        ' 12.50". Every alignment other than 2 pads on the right.
        Texto = If(Alineacion = 2, Texto.PadLeft(Tamano), Texto.PadRight(Tamano))
        ' Ancho is the last character index the field needs: column 5 with size 8 needs 12
        ' characters and fills indexes 4 to 11.
        Dim Ancho As Integer = Columna - 1 + Tamano
        ' Rows are 1-based, and any missing rows up to this one are added empty.
        While Lineas.Count < Renglon
            Lineas.Add(New Char() {})
            Ocupado.Add(New Boolean() {})
        End While
        Dim Linea As Char() = Lineas(Renglon - 1), Marcas As Boolean() = Ocupado(Renglon - 1)
        ' Widening copies the old characters into a space-filled array. Array.Resize keeps the old
        ' marks and adds False ones. Both lists are written back because Resize and Nueva are new
        ' arrays.
        If Linea.Length < Ancho Then
            Dim Nueva As Char() = New String(" "c, Ancho).ToCharArray()
            Array.Copy(Linea, Nueva, Linea.Length)
            Array.Resize(Marcas, Ancho)
            Linea = Nueva
            Lineas(Renglon - 1) = Linea
            Ocupado(Renglon - 1) = Marcas
        End If
        ' Every cell is checked before any is written, so a refused placement leaves this row as
        ' it was.
        For i As Integer = 0 To Tamano - 1
            If Marcas(Columna - 1 + i) Then Return False
        Next
        For i As Integer = 0 To Tamano - 1
            Linea(Columna - 1 + i) = Texto(i)
            Marcas(Columna - 1 + i) = True
        Next
        Return True
    End Function

    ' Importe con letra: "CIENTO VEINTE PESOS 50/100 M.N."
    Public Function ImporteConLetra(ByVal Importe As Double) As String
        ' The amount is rounded to cents before it is split. Math.Round rounds halves to even.
        ' 120.5 gives Pesos 120 and Centavos 50, which becomes "CIENTO VEINTE PESOS 50/100 M.N.".
        Dim Pesos As Long = CLng(Math.Floor(Math.Round(Importe, 2)))
        Dim Centavos As Integer = CInt(Math.Round((Math.Round(Importe, 2) - Pesos) * 100))
        ' Exactly one peso takes the singular: "UN PESO 00/100 M.N.".
        Return Trim(NumeroConLetra(Pesos)) & If(Pesos = 1, " PESO ", " PESOS ") & Centavos.ToString("00") & "/100 M.N."
    End Function

    ''' <summary>
    ''' Builds the words by magnitude, calling itself on the quotient and on the remainder.
    ''' </summary>
    Private Function NumeroConLetra(ByVal N As Long) As String
        Dim Unidades() As String = {"CERO", "UN", "DOS", "TRES", "CUATRO", "CINCO", "SEIS", "SIETE", "OCHO", "NUEVE", "DIEZ", "ONCE", "DOCE", "TRECE", "CATORCE", "QUINCE", "DIECISEIS", "DIECISIETE", "DIECIOCHO", "DIECINUEVE", "VEINTE", "VEINTIUN", "VEINTIDOS", "VEINTITRES", "VEINTICUATRO", "VEINTICINCO", "VEINTISEIS", "VEINTISIETE", "VEINTIOCHO", "VEINTINUEVE"}
        Dim Decenas() As String = {"", "", "", "TREINTA", "CUARENTA", "CINCUENTA", "SESENTA", "SETENTA", "OCHENTA", "NOVENTA"}
        Dim Centenas() As String = {"", "CIENTO", "DOSCIENTOS", "TRESCIENTOS", "CUATROCIENTOS", "QUINIENTOS", "SEISCIENTOS", "SETECIENTOS", "OCHOCIENTOS", "NOVECIENTOS"}
        ' Numbers below 30 come straight from the table, which already holds the VEINTI forms: 21
        ' gives "VEINTIUN".
        If N < 30 Then Return Unidades(CInt(N))
        ' 30 to 99 is the tens word plus " Y " and the units when the units are not zero: 45 gives
        ' "CUARENTA Y CINCO" and 31 gives "TREINTA Y UN".
        If N < 100 Then Return Decenas(CInt(N \ 10)) & If(N Mod 10 > 0, " Y " & Unidades(CInt(N Mod 10)), "")
        ' Only exactly 100 is "CIEN"; 101 to 199 use "CIENTO": 120 gives "CIENTO VEINTE".
        If N = 100 Then Return "CIEN"
        If N < 1000 Then Return Centenas(CInt(N \ 100)) & If(N Mod 100 > 0, " " & NumeroConLetra(N Mod 100), "")
        ' Thousands: 1000 to 1999 start with plain "MIL", so 2500 gives "DOS MIL QUINIENTOS" and
        ' 21000 gives "VEINTIUN MIL".
        If N < 1000000 Then Return If(N \ 1000 = 1, "MIL", NumeroConLetra(N \ 1000) & " MIL") & If(N Mod 1000 > 0, " " & NumeroConLetra(N Mod 1000), "")
        ' Millions follow the same pattern: 1000000 gives "UN MILLON" and 2000000 gives "DOS
        ' MILLONES".
        Return If(N \ 1000000 = 1, "UN MILLON", NumeroConLetra(N \ 1000000) & " MILLONES") & If(N Mod 1000000 > 0, " " & NumeroConLetra(N Mod 1000000), "")
    End Function

    ' Pide la factura electronica al programa de facturacion electronica y espera su respuesta.
    Private Function GenerarFacturaElectronica(ByVal Conn As SqlConnection, ByVal Conexion As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer) As String
        ' Taken before the request row is written. The wait limit counts from here, and it is also
        ' the fallback invoice date.
        Dim Desde As Date = Now
        Dim NumTransaccion As Integer = PedirTransaccion(Conn, NumFactura, NumSerie, "GeneraCFD")
        Dim Respuesta As factFacturas.RespuestaTransaccion = New factFacturas().EsperarRespuesta(NumTransaccion, Desde, Conexion)
        ' The prefix tells the caller which case it got: "01" plus the message, or "00" plus the
        ' file name, which is empty when no file row exists yet.
        If Respuesta.HuboError Then Return "01" & Respuesta.Respuesta
        Return "00" & Respuesta.NombreArchivo
    End Function

    ' Escribe el renglon de la peticion en TTransaccionesFacturaElectronica (Estado 0: pendiente).
    Private Function PedirTransaccion(ByVal Conn As SqlConnection, ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal Operacion As String) As Integer
        ' The insert and the Select run in one batch, so ExecuteScalar returns the identity just
        ' created in this session.
        Dim Cmd As New SqlCommand("Insert Into TTransaccionesFacturaElectronica (NumFactura, NumSerie, Operacion, TipoComprobante, Estado, Fecha, Respuesta) " & _
            "Values (@NumFactura, @NumSerie, @Operacion, 'I', 0, GetDate(), '') Select NumTransaccion = @@IDENTITY", Conn)
        Cmd.Parameters.AddWithValue("@NumFactura", NumFactura)
        Cmd.Parameters.AddWithValue("@NumSerie", NumSerie)
        Cmd.Parameters.AddWithValue("@Operacion", Operacion)
        Return CInt(Cmd.ExecuteScalar())
    End Function

    ' Escribe el texto de las facturas en el archivo de impresion.
    Public Sub GenerarArchivoFactura(ByVal Archivo As String, ByVal Serie As String, ByVal Texto As String, ByVal Direccion As String)
        ' CreateDirectory does nothing when the folder already exists. WriteAllText replaces any
        ' earlier file of the same name.
        Directory.CreateDirectory(Path.GetDirectoryName(Archivo))
        File.WriteAllText(Archivo, Texto)
    End Sub

    ' Pide al programa de facturacion electronica la cancelacion de la factura.
    Public Sub CancelarFacturaElectronica(ByVal Conexion As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer)
        ' Only the cancellation request is written; nothing here waits for the answer.
        Using Conn As New SqlConnection(Conexion)
            Conn.Open()
            PedirTransaccion(Conn, NumFactura, NumSerie, "CancelaCFD")
        End Using
    End Sub
End Module
