Imports System.Data.SqlClient
Partial Public Class estado_dispensarios
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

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

    ''' <summary>
    ''' Runs on every request, postbacks included. It can sign the user in from request values,
    ''' sends anyone without a numeric user number in session back to the login page, and checks
    ''' option 107 through AccesoGarretec.Permiso before building the dispenser display.
    ''' Response.Redirect ends the response, so each redirect below stops the page before
    ''' DoDataBindGarretec runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Overwritten on every load before any credential check, so it is set even for requests
        ' that are then redirected to the login page.
        Session("Action") = "/garretec/dispensarios/reporte_ventas.aspx?algo=0"

        ' When Bandera is "1", the request carries CSobreNombre, CClave and NumEs, which are
        ' validated and copied into session. Without the flag, the page relies on session values
        ' left by an earlier request.
        If Request("Bandera") = "1" Then
            Dim AC As New AccesoGarretec
            AC.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))

            ' The session takes whatever the validator left in its properties. Nothing here tests
            ' the validation outcome directly, so the IsNumeric check below decides whether the
            ' request goes on.
            Session("Usuario_GARRETEC") = AC.NumUsuarioGARRETEC
            Session("SobreNombre") = AC.SobreNombre

            ' The station number is copied from the request as sent, not from the validator.
            ' DoDataBindGarretec later filters TPosCarga by this session value.
            Session("NumEs") = Request("NumEs")
        End If

        ' IsNumeric is False for a missing session value, so a visit with no earlier sign-in
        ' leaves through this redirect with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        Dim AC2 As New AccesoGarretec
        ' Permiso returns a code for option 107. A result of 0 sends the user to the configured
        ' error page. A result of -1 stores three message strings and returns to the main page
        ' with mensaje=1. A result of 1 continues, and so does any other value, because it matches
        ' no case and falls through to the data bind.
        Select Case AC2.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 107)
            Case 0
                ' The error URL carries the database and server names from Application state, plus
                ' Err.Description passed through encripta.QuitarCambioDeLinea before it is put
                ' into the query string.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                ' These three strings are left in session for the page reached with mensaje=1.
                ' They are set before the redirect because nothing after Response.Redirect runs.
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Estado de Dispensarios"
                Session("mensaje3") = "Opcion: Estado de Dispensarios"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1 'Tiene Privilegios
        End Select

        DoDataBindGarretec()
    End Sub

    ''' <summary>
    ''' Reads every charge position of the session's station and renders each one as an HTML card of
    ''' nested tables. A card holds a hose image chosen by Manguera, the position number as large
    ''' digit images, amount and volume as small digit images, and description and state text below.
    ''' Cards are dealt round robin into the labels Dispensarios1 to Dispensarios5, giving five
    ''' columns: rows 1, 6, 11 go to the first label, rows 2, 7, 12 to the second, and so on.
    ''' </summary>
    Protected Sub DoDataBindGarretec()
        ' Page_Load calls this method on every postback and BtnActualizar_Click calls it again.
        ' The labels must therefore be emptied first, or the second pass would append a second
        ' copy of every card.
        Dispensarios1.Text = ""
        Dispensarios2.Text = ""
        Dispensarios3.Text = ""
        Dispensarios4.Text = ""
        Dispensarios5.Text = ""

        Dim Color As String
        Dim conn As SqlConnection = Nothing
        Dim cmd As New SqlCommand
        Dim SQL As String
        Dim Contador, Contador2, j, i As Integer
        Dim ArrEstado, ArrMonto, ArrVolumen As Array
        Dim dr As SqlDataReader = Nothing

        Dim dbConn As String = Application("Conexion")
        SQL = ""
        ' Contador picks the label for the next row, cycling 1 to 5. It starts at 1, so the first
        ' row always lands in Dispensarios1.
        Contador = 1
        Contador2 = 1
        ' The same white background attribute is spliced into the outer table of every card,
        ' whichever column it goes to.
        Color = "bgColor='#ffffff'"

        Try
            conn = New SqlConnection(dbConn)
            conn.Open()
            cmd.Connection = conn
        Catch
            ' If the connection cannot be opened, the user is sent to the error page with back=-1
            ' before any query is attempted.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0")
        End Try

        Try
            ' EstadoPC and ModoOperacion are resolved by correlated subqueries against TTEstadoPC
            ' and TTModoOperPC, using the position's current codes. The raw EstadoActual code is
            ' also returned so Manguera can pick an image from it. NumManguera comes from the
            ' database function dbo.NumManguera.
            SQL = "Select " & vbTab & "NumPosCarga, Descripcion, Display=LTrim(RTrim(DisplayR1))+' '+LTrim(RTrim(Displayr2)), EstadoActual, Producto, Monto, Volumen, NumManguera=dbo.NumManguera(NumPosCarga, NumEs, Producto), EstadoPC=(Select Descripcion From TTEstadoPC Where EstadoPC = TPosCarga.EstadoActual), ModoOperacion=(Select Descripcion From TTModoOperPC Where ModoOperPC = TPosCarga.ModoActual) From TPosCarga Where NumEs = @NumEs"
            cmd.CommandText = SQL
            ' The station filter is bound as a parameter. If NumEs is missing from session,
            ' ToString throws inside this Try and the catch below redirects to the error page.
            cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())

            dr = cmd.ExecuteReader()
            ' Each row is one charge position. The statement has no ORDER BY, so the row order,
            ' and with it the column each card falls in, is whatever order the query returns.
            While dr.Read()

                ' Pads the position number to two characters with LlenarCeros, where "E" marks a
                ' blank slot. Position 3 becomes "E3" and renders as Blanco.jpg followed by
                ' 3G.jpg. Each Char then selects one image in the loops below.
                ArrEstado = LlenarCeros(dr("NumPosCarga").ToString, 2).ToCharArray
                i = dr("NumPosCarga")
                ' Amount and volume are formatted to two decimals without grouping commas, then
                ' padded to seven characters. For example, 5 becomes "5.00" and then "EEE5.00",
                ' rendered as three blanks, a 5, a dot image and two zeros. A value of 10000 or
                ' more yields eight or more characters and is shown in full, because LlenarCeros
                ' never cuts.
                ArrMonto = LlenarCeros(FormatoNumero(dr("Monto"), 2), 7).ToCharArray
                ArrVolumen = LlenarCeros(FormatoNumero(dr("Volumen"), 2), 7).ToCharArray

                ' The five cases differ only in the target label and the next Contador value. Any
                ' change to the card markup has to be repeated in all five.
                Select Case Contador
                    Case 1
                        Dispensarios1.Text = Dispensarios1.Text + "<table border='1' cellspacing='0' width='150' " & Color & "><tr><td><table><tr><td><img width='70' src='/garretec/design/imagenes/" + Manguera(dr("Producto"), dr("EstadoActual")) + "'></td><td><table border='1'><tr><td><table bgcolor='#C0C0C0'><tr><td align='middle'>"
                        ' Position digits use 20-pixel images whose names add a G after the digit.
                        ' Padding slots use Blanco.jpg at the same width.
                        For j = 0 To UBound(ArrEstado, 1)
                            If ArrEstado(j) = "E" Then
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + ArrEstado(j) + "G.jpg'>"
                            End If
                        Next
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"
                        ' Amount and volume use 10-pixel images named by the character itself. The
                        ' decimal point maps to Punto.jpg and each "E" padding slot to Blanco.jpg.
                        For j = 0 To UBound(ArrMonto, 1)
                            If ArrMonto(j) = "." Then
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrMonto(j) = "E" Then
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrMonto(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"
                        For j = 0 To UBound(ArrVolumen, 1)
                            If ArrVolumen(j) = "." Then
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrVolumen(j) = "E" Then
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrVolumen(j) + ".jpg'>"
                            End If
                        Next
                        ' Closes the digit tables and adds the description and the state text from
                        ' TTEstadoPC under the image. A line break follows so the next card in the
                        ' same column starts below this one.
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + dr("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + dr("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        ' Hands the next row to the second column. Cases 2 to 4 advance the same
                        ' way.
                        Contador = 2
                    Case 2
                        Dispensarios2.Text = Dispensarios2.Text + "<table border='1' cellspacing='0' width='150' " & Color & "><tr><td><table><tr><td><img width='70' src='/garretec/design/imagenes/" + Manguera(dr("Producto"), dr("EstadoActual")) + "'></td><td><table border='1'><tr><td><table bgcolor='#C0C0C0'><tr><td align='middle'>"
                        For j = 0 To UBound(ArrEstado, 1)
                            If ArrEstado(j) = "E" Then
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + ArrEstado(j) + "G.jpg'>"
                            End If
                        Next
                        Dispensarios2.Text = Dispensarios2.Text + "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"
                        For j = 0 To UBound(ArrMonto, 1)
                            If ArrMonto(j) = "." Then
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrMonto(j) = "E" Then
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrMonto(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios2.Text = Dispensarios2.Text + "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"
                        For j = 0 To UBound(ArrVolumen, 1)
                            If ArrVolumen(j) = "." Then
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrVolumen(j) = "E" Then
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrVolumen(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios2.Text = Dispensarios2.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + dr("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + dr("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        Contador = 3
                    Case 3
                        Dispensarios3.Text = Dispensarios3.Text + "<table border='1' cellspacing='0' width='150' " & Color & "><tr><td><table><tr><td><img width='70' src='/garretec/design/imagenes/" + Manguera(dr("Producto"), dr("EstadoActual")) + "'></td><td><table border='1'><tr><td><table bgcolor='#C0C0C0'><tr><td align='middle'>"
                        For j = 0 To UBound(ArrEstado, 1)
                            If ArrEstado(j) = "E" Then
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + ArrEstado(j) + "G.jpg'>"
                            End If
                        Next
                        Dispensarios3.Text = Dispensarios3.Text + "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"
                        For j = 0 To UBound(ArrMonto, 1)
                            If ArrMonto(j) = "." Then
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrMonto(j) = "E" Then
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrMonto(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios3.Text = Dispensarios3.Text + "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"
                        For j = 0 To UBound(ArrVolumen, 1)
                            If ArrVolumen(j) = "." Then
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrVolumen(j) = "E" Then
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrVolumen(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios3.Text = Dispensarios3.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + dr("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + dr("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        Contador = 4
                    Case 4
                        Dispensarios4.Text = Dispensarios4.Text + "<table border='1' cellspacing='0' width='150' " & Color & "><tr><td><table><tr><td><img width='70' src='/garretec/design/imagenes/" + Manguera(dr("Producto"), dr("EstadoActual")) + "'></td><td><table border='1'><tr><td><table bgcolor='#C0C0C0'><tr><td align='middle'>"
                        For j = 0 To UBound(ArrEstado, 1)
                            If ArrEstado(j) = "E" Then
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + ArrEstado(j) + "G.jpg'>"
                            End If
                        Next
                        Dispensarios4.Text = Dispensarios4.Text + "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"
                        For j = 0 To UBound(ArrMonto, 1)
                            If ArrMonto(j) = "." Then
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrMonto(j) = "E" Then
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrMonto(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios4.Text = Dispensarios4.Text + "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"
                        For j = 0 To UBound(ArrVolumen, 1)
                            If ArrVolumen(j) = "." Then
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrVolumen(j) = "E" Then
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrVolumen(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios4.Text = Dispensarios4.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + dr("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + dr("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        Contador = 5
                    Case 5
                        Dispensarios5.Text = Dispensarios5.Text + "<table border='1' cellspacing='0' width='150' " & Color & "><tr><td><table><tr><td><img width='70' src='/garretec/design/imagenes/" + Manguera(dr("Producto"), dr("EstadoActual")) + "'></td><td><table border='1'><tr><td><table bgcolor='#C0C0C0'><tr><td align='middle'>"
                        For j = 0 To UBound(ArrEstado, 1)
                            If ArrEstado(j) = "E" Then
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + ArrEstado(j) + "G.jpg'>"
                            End If
                        Next
                        Dispensarios5.Text = Dispensarios5.Text + "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"
                        For j = 0 To UBound(ArrMonto, 1)
                            If ArrMonto(j) = "." Then
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrMonto(j) = "E" Then
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrMonto(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios5.Text = Dispensarios5.Text + "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"
                        For j = 0 To UBound(ArrVolumen, 1)
                            If ArrVolumen(j) = "." Then
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            ElseIf ArrVolumen(j) = "E" Then
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + ArrVolumen(j) + ".jpg'>"
                            End If
                        Next
                        Dispensarios5.Text = Dispensarios5.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + dr("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + dr("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        ' Wrapping back to 1 starts a new visual row, so the sixth position goes
                        ' under the first one in Dispensarios1.
                        Contador = 1
                End Select
            End While


        Catch
            ' Any failure while reading or rendering lands here. It redirects with back=-2 and
            ' Err.Description in the query string.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&Error=" + Err.Description)
        Finally
            ' A Finally block runs whether the loop finished or the catch redirected, so the
            ' connection opened above is closed in both paths.
            conn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Builds the hose image file name from two codes. The product picks a base name (1 Magna, 2
    ''' Premium, 3 Diesel) and the state code picks a numeric suffix. For example, product 2 with
    ''' state 9 gives "Premium1.gif", and the same product with state 13 gives "Premium11.gif".
    ''' </summary>
    Protected Function Manguera(ByVal Producto As Integer, ByVal EstadoPC As Integer) As String
        Dim Color As String

        Select Case Producto
            Case 1
                Color = "Magna"
            Case 2
                Color = "Premium"
            Case 3
                Color = "Diesel"
        End Select

        ' Several state codes share one image: 1, 8, 9, 12 and 14 use suffix 1; 2 to 5 use suffix
        ' 2; 11 and 13 use 11. Codes 0, 6, 7 and 10 keep their own number.
        Select Case EstadoPC
            Case 0
                Color = Color + "0"
            Case 1, 8, 9, 12, 14
                Color = Color + "1"
            Case 2, 3, 4, 5
                Color = Color + "2"
            Case 6
                Color = Color + "6"
            Case 7
                Color = Color + "7"
            Case 10
                Color = Color + "10"
            Case 11, 13
                Color = Color + "11"
        End Select
        ' The extension is added after both selects. The result is placed directly into an img src
        ' under /garretec/design/imagenes/.
        Color = Color + ".gif"
        Manguera = Color
    End Function
    ''' <summary>
    ''' Left-pads Cadena with the letter "E" up to Tamano characters; the renderers turn each "E"
    ''' into a blank image. With "7" and 2: pass 1 gives 1+1, not over 2, so "E"; pass 2 gives 1+2
    ''' &gt; 2, so "E7". A string already Tamano long or longer is returned unchanged. An empty
    ''' string gives Tamano "E"s.
    ''' </summary>
    Protected Function LlenarCeros(ByVal Cadena As String, ByVal Tamano As Integer) As String
        Dim i As Integer
        Dim RegEsp As String

        For i = 1 To Tamano

            ' The test Len(Cadena) + i > Tamano means the whole string now fits in the slots from
            ' i onward. Setting i to Tamano makes Next step past the end, so the string is
            ' appended exactly once.
            If Len(Cadena) + i > Tamano Then
                RegEsp = RegEsp + Cadena
                i = Tamano
            Else
                RegEsp = RegEsp + "E"
            End If

        Next

        LlenarCeros = RegEsp

    End Function

    ''' <summary>
    ''' Formats through FormatNumber with two decimal places, then removes commas, so a grouped
    ''' value such as "1,234.50" becomes "1234.50". Every character left must have a matching digit
    ''' image or Punto.jpg.
    ''' </summary>
    Protected Function FormatoNumero(ByVal Numero As Double, ByVal Decimales As Integer) As String
        Dim NumeroTmp As String

        NumeroTmp = FormatNumber(Numero, 2)
        NumeroTmp = Replace(NumeroTmp, ",", "")
        FormatoNumero = NumeroTmp
    End Function
    ''' <summary>
    ''' Page_Load has already rebuilt the labels on this postback. This call clears them and
    ''' rebuilds them a second time from a fresh query.
    ''' </summary>
    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        DoDataBindGarretec()
    End Sub
End Class
