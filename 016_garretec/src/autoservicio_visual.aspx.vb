Imports System.Web
Imports System.Web.UI

Partial Class autoservicio_visual
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included. It turns an optional
    ''' NombreArchivoFacturaElectronica parameter into a popup script on first load, requires
    ''' Bandera to equal "152", and copies the station and user from session into the page's text
    ''' boxes. On first load only, it renders the dispensers, wires the focus handlers and applies
    ''' the permission result from AccesoGarretec.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Comm As SqlClient.SqlCommand
        Dim Conn As SqlClient.SqlConnection

        Dim Registro As SqlClient.SqlDataReader
        Dim SQLStr As String
        Dim Str_Conn As String

        ' The label keeps its Text across postbacks, so it is emptied first. Otherwise a popup
        ' script from an earlier request would be rendered and the window reopened on every
        ' postback.
        lblEjecutar.Text = ""

        If Not Page.IsPostBack Then
            ' When the parameter is absent, Request returns Nothing, and VB string comparison
            ' treats Nothing as equal to "", so the branch is skipped.
            If Request("NombreArchivoFacturaElectronica") <> "" Then
                ' The message is trimmed and each literal "%0d" sequence becomes a space. For
                ' example, "MENSAJE sello%0dinvalido" becomes "MENSAJE sello invalido".
                Dim MensajeFacturacion As String = Request("NombreArchivoFacturaElectronica").Trim.Replace("%0d", " ")
                ' The prefix test uses the raw value, not the trimmed copy. " MENSAJE x" with a
                ' leading space therefore fails the test and goes to the PDF branch.
                If Left(Request("NombreArchivoFacturaElectronica"), 7) = "MENSAJE" Then
                    ' JavaScriptStringEncode escapes quotes and line breaks, so the message text
                    ' cannot end the quoted URL argument of window.open early.
                    lblEjecutar.Text = "<script>window.open('/garretec/comunes/mensajes.asp?mensaje1=Mensaje Facturacion Electronica&Mensaje2=" + HttpUtility.JavaScriptStringEncode(MensajeFacturacion) + "','Mensaje','scrollbars=yes,resizable=no,width=350,height=290,left=150,top=150;');</script>"
                Else
                    ' Any other value is treated as a file name under /FE-PDF/. The window feature
                    ' string comes as-is from Session("VentanaFE").
                    lblEjecutar.Text = "<script>window.open('/FE-PDF/" & HttpUtility.JavaScriptStringEncode(Request("NombreArchivoFacturaElectronica").Trim) & "','FacturaElectronica','" & Session("VentanaFE") & "');</script>"
                End If
            Else
                lblEjecutar.Text = ""
            End If
        End If

        ' This check runs on postbacks as well. Request(...) also reads the query string, which a
        ' postback to the same URL keeps. Any other value, or a missing one, sends the user to
        ' garretec.aspx?session=1.
        If Request("Bandera") = "152" Then
            ' The session values are copied only while CNumEs is empty, which means once per page
            ' visit, because the text boxes keep their posted values. DoDataBindPosiciones later
            ' overwrites CNumEs with a station number read from TEstaciones.
            If CNumEs.Text = "" Then
                CNumEs.Text = Session("NumEs")
                CNumUsuario.Text = Session("Usuario_GARRETEC")
            End If
        Else
            ' Response.Redirect with one argument ends the response by aborting the thread, so
            ' none of the code below runs for a rejected request.
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        Conn = Nothing


        Comm = New SqlClient.SqlCommand
        Registro = Nothing

        SQLStr = ""
        ' Every handler in this page reads the same connection string from application state and
        ' opens its own short-lived connection.
        Str_Conn = Application("Conexion")

        ' If the connection cannot be opened, the user is redirected to the error page. The URL
        ' carries the database and server names from application state and the error text passed
        ' through encripta.QuitarCambioDeLinea.
        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' The Finally block closes the connection even when a redirect inside the block aborts the
        ' thread.
        Try
            If Not Page.IsPostBack Then
                DoDataBindPosiciones()
                ' Typing in the position box calls changeFocus('CMontoPrepago'). Focusing either
                ' box calls cambiaFocus with its own id. These client functions are referenced by
                ' name only.
                CNumPosCarga.Attributes.Add("onkeypress", "javascript: changeFocus('CMontoPrepago');")
                CNumPosCarga.Attributes.Add("onfocus", "javascript: cambiaFocus('CNumPosCarga');")
                CMontoPrepago.Attributes.Add("onfocus", "javascript: cambiaFocus('CMontoPrepago');")
                ' Initial focus goes to the position box, because every action button reads
                ' CNumPosCarga.Text to find its row.
                Javascript.SetFocusControl("CNumPosCarga", Me.Page)

                Dim Acceso As New AccesoGarretec
                ' Permiso receives the connection string, the session user and 77. A result of 0
                ' redirects to the error page, 1 leaves the page unchanged, and -1 hides
                ' BtnCapturarVenta. Any other result also leaves the page unchanged.
                Select Case Acceso.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 77)
                    Case 0 ' No tiene ningun permiso
                        Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
                    Case 1 ' Puede ver 
                    Case -1 ' Solo puede lectura
                        BtnCapturarVenta.Visible = False
                End Select
            End If
        Finally
            Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the HTML for every position of the station whose ModoOperacion is 3, ordered by
    ''' NumPosCarga. Cards are dealt in turn into the three labels Dispensarios1 to Dispensarios3.
    ''' Every action handler calls this afterwards so the cards show the state the database now
    ''' holds.
    ''' </summary>
    Protected Sub DoDataBindPosiciones()
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand
        Dim Registro As SqlClient.SqlDataReader = Nothing

        Dim Color As String
        Dim ColorFondoTabla As String

        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Dim IndiceArreglo As Integer = 1
        Dim IndiceColumnas As Integer = 1

        Dim cadena As Array
        Dim cadena2 As Array
        Dim cadena3 As Array
        Dim num2 As Integer

        Dim StrEstadoPC As String

        Dim Ediciones As Integer
        Dim EstadosPCEspeciales As Integer

        ' The loop below appends with &=, and labels keep their text across postbacks. Without
        ' this reset, a second call in the same request, such as RegresarCambio followed by
        ' BtnCambio_Click's own rebind, would duplicate every card.
        Dispensarios1.Text = ""
        Dispensarios2.Text = ""
        Dispensarios3.Text = ""

        EstadosPCEspeciales = 0

        ' This white background attribute is inserted into the outer table tag of every card.
        ColorFondoTabla = "bgColor='#ffffff'"

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0")
        End Try

        Try
            ' CNumEs is replaced by the station number from TEstaciones, so the value copied from
            ' Session("NumEs") in Page_Load does not survive the first bind. Without an ORDER BY,
            ' SQL Server decides which row TOP 1 returns.
            SQLStr = "Select top 1 NumEs  From TEstaciones Where NumEs > 0 "
            Comm.CommandText = SQLStr

            Registro = Comm.ExecuteReader
            ' If TEstaciones has no qualifying row, Read returns False and the column access
            ' throws. The Catch then closes the connection and redirects with err=18.
            Registro.Read()
            CNumEs.Text = Registro("NumEs")
            Registro.Close()
        Catch
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=18")
        End Try

        Try
            ' The subqueries turn EstadoActual and ModoActual into their descriptions, and
            ' dbo.NumManguera is computed per row. The station number is inserted as text taken
            ' from the query just above.
            SQLStr = "Select 	NumPosCarga, Descripcion, EstadoActual, Producto, Monto, Volumen, Prepago, NumManguera=dbo.NumManguera(NumPosCarga, NumEs, Producto), " & _
                    "EstadoPC=(Select Descripcion From TTEstadoPC Where EstadoPC = TPosCarga.EstadoActual), " & _
                    "ModoOperacion=(Select Descripcion From TTModoOperPC Where ModoOperPC = TPosCarga.ModoActual) " & _
                    "From TPosCarga Where ModoOperacion = 3 and NumEs = " & CNumEs.Text & " Order by NumPosCarga"

            Comm.CommandText = SQLStr

            Registro = Comm.ExecuteReader

            ' Each row produces one card. Its column is chosen by IndiceColumnas, which carries
            ' over from the previous row.
            Do While Registro.Read()
                'Obtener el Numero de la Posicion de Carga
                cadena2 = LlenarCeros(Registro("NumPosCarga").ToString, 2).ToCharArray
                ' num2 becomes the card image id "PC<n>" and the value its onclick writes into the
                ' position box.
                num2 = Registro("NumPosCarga")
                ' The amount is formatted with two decimals, commas are removed and it is
                ' left-padded with "E" to 7 characters. Under a culture with comma grouping, 45.3
                ' gives "45.30" and then "EE45.30", while 1234.5 gives "1234.50" with no padding.
                cadena = LlenarCeros(FormatoNumero(Registro("Monto"), 2), 7).ToCharArray
                cadena3 = LlenarCeros(FormatoNumero(Registro("Volumen"), 2), 7).ToCharArray
                ' This second assignment replaces the one above. The volume digits therefore come
                ' from Math.Round(Volumen, 2) converted to text and then padded with "E" to 7
                ' characters.
                cadena3 = LlenarCeros(Math.Round(Registro("Volumen"), 2), 7).ToCharArray

                Color = ""
                StrEstadoPC = ""

                ' Only states 1, 7, 8, 10 and 11 get a caption. Any other state leaves StrEstadoPC
                ' and Color empty, so the card shows no status text.
                Select Case Registro("EstadoActual")
                    Case "1"
                        StrEstadoPC = "Esperando"
                        ' A waiting position with a positive prepaid balance shows that balance as
                        ' currency. Otherwise a non-breaking space keeps the caption at two lines.
                        If Registro("Prepago") > 0 Then
                            StrEstadoPC += "<br>PrePago:" & FormatCurrency(Registro("Prepago"), 2)
                        Else
                            StrEstadoPC += "<br>&nbsp;"
                        End If
                    Case "7"
                        StrEstadoPC = "Despachando<br>&nbsp;"
                    Case "8"
                        ' For state 8, the sign of Prepago picks the caption: a positive value
                        ' shows "Regresar Cambio" with the amount in red, a negative value shows
                        ' "SE PASO" with the negative amount in red, and zero shows "Fin de
                        ' Despacho".
                        If Registro("Prepago") > 0 Then
                            StrEstadoPC = "Regresar Cambio:<br><font color='#FF0000'>" & FormatCurrency(Registro("Prepago"), 2) & "</font>"
                        ElseIf Registro("Prepago") < 0 Then
                            StrEstadoPC = "SE PASO:<br><font color='#FF0000'>" & FormatCurrency(Registro("Prepago"), 2) & "</font>"
                        Else
                            StrEstadoPC = "Fin de Despacho<br>&nbsp;"
                        End If
                    Case "10"
                        StrEstadoPC = "Error linea <br>de Comunicaciones"
                    Case "11"
                        StrEstadoPC = "Posicion con <br>Leva Levantada"
                        ' State 11 is the only case that sets a grey background on the image cell.
                        Color = "bgcolor='#C0C0C0'"
                End Select

                ' The column counter cycles 1, 2, 3, 1 and so on. With five positions, the first
                ' and fourth go to Dispensarios1, the second and fifth to Dispensarios2, and the
                ' third to Dispensarios3.
                Select Case IndiceColumnas
                    Case 1
                        ' Clicking the image writes the position number into
                        ' document.forma.CNumPosCarga, clears the amount box and focuses it. This
                        ' is how the operator picks the position that the buttons act on. The
                        ' image file name comes from Manguera.
                        Dispensarios1.Text &= "<table border='1' cellspacing='0' width='150' " & ColorFondoTabla & ">" & _
                            "<tr><td><table><tr><td " & Color & "><img id='PC" & num2.ToString & "' " & _
                            "onclick=""document.forma.CNumPosCarga.value=" & num2.ToString & ";document.forma.CMontoPrepago.value='';cambiaFocus('CMontoPrepago');"" " & _
                            "width='70' src='/garretec/design/imagenes/" & Manguera(Registro("Producto"), Registro("EstadoActual")) & "'></td><td><table border='1'><tr>" & _
                            "<td><table bgcolor='#C0C0C0'><tr><td align='middle'>"

                        ' Each character of the position number becomes a 20-pixel digit image
                        ' named "<digit>G.jpg", and each "E" becomes the blank image. Position 3
                        ' arrives as "E3" and renders as the blank image followed by 3G.jpg.
                        For Ediciones = 0 To UBound(cadena2)
                            If cadena2(Ediciones) = "E" Then
                                Dispensarios1.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios1.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/" & cadena2(Ediciones) & "G.jpg'>"
                            End If
                        Next

                        Dispensarios1.Text &= "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"

                        ' In the amount, "." maps to Punto.jpg and "E" to Blanco.jpg. Any other
                        ' character, a minus sign included, is used directly as the image file
                        ' name.
                        For Ediciones = 0 To UBound(cadena)
                            If cadena(Ediciones) = "." Then
                                Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena(Ediciones) = "E" Then
                                    Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        Dispensarios1.Text &= "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"

                        ' The volume digits use the same mapping as the amount, with the same
                        ' 10-pixel width.
                        For Ediciones = 0 To UBound(cadena3)
                            If cadena3(Ediciones) = "." Then
                                Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena3(Ediciones) = "E" Then
                                    Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios1.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena3(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        ' The caption row closes the card. This nesting must stay identical to the
                        ' opening markup above for the tables to balance.
                        Dispensarios1.Text &= "</td></tr>" & _
                            "</table></td></tr></table></td></tr></table></td></tr>" & _
                            "<tr><td align='center'><font size='2'><b>" & StrEstadoPC & "</b></font></td></tr></table>"
                        ' The next row goes to the second column.
                        IndiceColumnas = 2
                    Case 2
                        ' This branch repeats the card markup of column 1 but writes into
                        ' Dispensarios2. Any change to the card layout must be made in all three
                        ' branches.
                        Dispensarios2.Text &= "<table border='1' cellspacing='0' width='150' " & ColorFondoTabla & ">" & _
                            "<tr><td><table><tr><td " & Color & "><img id='PC" & num2.ToString & "' " & _
                            "onclick=""document.forma.CNumPosCarga.value=" & num2.ToString & ";document.forma.CMontoPrepago.value='';cambiaFocus('CMontoPrepago');"" " & _
                            "width='70' src='/garretec/design/imagenes/" & Manguera(Registro("Producto"), Registro("EstadoActual")) & "'></td><td><table border='1'><tr>" & _
                            "<td><table bgcolor='#C0C0C0'><tr><td align='middle'>"

                        For Ediciones = 0 To UBound(cadena2)
                            If cadena2(Ediciones) = "E" Then
                                Dispensarios2.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios2.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/" & cadena2(Ediciones) & "G.jpg'>"
                            End If
                        Next

                        Dispensarios2.Text &= "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"

                        For Ediciones = 0 To UBound(cadena)
                            If cadena(Ediciones) = "." Then
                                Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena(Ediciones) = "E" Then
                                    Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        Dispensarios2.Text &= "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"

                        For Ediciones = 0 To UBound(cadena3)
                            If cadena3(Ediciones) = "." Then
                                Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena3(Ediciones) = "E" Then
                                    Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios2.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena3(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        Dispensarios2.Text &= "</td></tr>" & _
                            "</table></td></tr></table></td></tr></table></td></tr>" & _
                            "<tr><td align='center'><font size='2'><b>" & StrEstadoPC & "</b></font></td></tr></table>"
                        ' The next row goes to the third column.
                        IndiceColumnas = 3
                    Case 3
                        ' This is the same card markup again, written into Dispensarios3.
                        Dispensarios3.Text &= "<table border='1' cellspacing='0' width='150' " & ColorFondoTabla & ">" & _
                            "<tr><td><table><tr><td " & Color & "><img id='PC" & num2.ToString & "' " & _
                            "onclick=""document.forma.CNumPosCarga.value=" & num2.ToString & ";document.forma.CMontoPrepago.value='';cambiaFocus('CMontoPrepago');"" " & _
                            "width='70' src='/garretec/design/imagenes/" & Manguera(Registro("Producto"), Registro("EstadoActual")) & "'></td><td><table border='1'><tr>" & _
                            "<td><table bgcolor='#C0C0C0'><tr><td align='middle'>"

                        For Ediciones = 0 To UBound(cadena2)
                            If cadena2(Ediciones) = "E" Then
                                Dispensarios3.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                            Else
                                Dispensarios3.Text &= "<img width='20' src='/garretec/design/imagenes/numeros/" & cadena2(Ediciones) & "G.jpg'>"
                            End If
                        Next

                        Dispensarios3.Text &= "</td></tr><tr><td align='center'><font size='1'>Monto<font><br>"

                        For Ediciones = 0 To UBound(cadena)
                            If cadena(Ediciones) = "." Then
                                Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena(Ediciones) = "E" Then
                                    Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        Dispensarios3.Text &= "</td></tr><tr><td align='center'><font size='1'>Volumen<font><br>"

                        For Ediciones = 0 To UBound(cadena3)
                            If cadena3(Ediciones) = "." Then
                                Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Punto.jpg'>"
                            Else
                                If cadena3(Ediciones) = "E" Then
                                    Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/Blanco.jpg'>"
                                Else
                                    Dispensarios3.Text &= "<img width='10' src='/garretec/design/imagenes/numeros/" & cadena3(Ediciones) & ".jpg'>"
                                End If
                            End If
                        Next

                        Dispensarios3.Text &= "</td></tr>" & _
                            "</table></td></tr></table></td></tr></table></td></tr>" & _
                            "<tr><td align='center'><font size='2'><b>" & StrEstadoPC & "</b></font></td></tr></table>"
                        ' Resetting to 1 starts the next row of three cards.
                        IndiceColumnas = 1
                End Select
            Loop
        Catch
            ' Any failure while reading or rendering sends the user to the error page with the raw
            ' error description. The Finally block still closes the connection.
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&Error=" & Err.Description)
        Finally
            Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Left-pads Cadena with "E" characters up to Tamano characters; the render loops draw each "E"
    ''' as a blank digit. Text already at or above Tamano is returned unchanged. For example, ("3",
    ''' 2) gives "E3", ("", 2) gives "EE", and ("12345.67", 7) gives all eight characters back.
    ''' </summary>
    Protected Function LlenarCeros(ByVal Cadena As String, ByVal Tamano As Integer) As String
        Dim retCad As String
        Dim IndiceArreglo As Integer = 1
        Dim tot As Integer

        For tot = 1 To Tamano
            ' Once the remaining slots equal the text's length, the whole text is appended.
            ' Setting tot to Tamano then ends the loop.
            If Len(Cadena) + tot > Tamano Then
                retCad &= Cadena
                tot = Tamano
            Else
                retCad &= "E"
            End If
        Next

        Return retCad
    End Function

    ''' <summary>
    ''' Always formats with two decimals through FormatNumber and then strips commas. Under comma
    ''' grouping, 1234.5 becomes "1,234.50" and then "1234.50".
    ''' </summary>
    Protected Function FormatoNumero(ByVal Numero As Double, ByVal Decimales As Integer) As String
        Return Replace(FormatNumber(Numero, 2), ",", "")
    End Function

    ''' <summary>
    ''' Builds a GIF name from a product prefix, a state group number and ".gif". Producto 3 in
    ''' state 8 gives "Diesel1.gif". An unknown product drops the prefix, so Producto 4 in state 7
    ''' gives "7.gif". An unknown state drops the number, so Producto 1 in state 15 gives
    ''' "Magna.gif".
    ''' </summary>
    Protected Function Manguera(ByVal Producto As Integer, ByVal EstadoPC As Integer) As String
        Dim regcad As String

        Select Case Producto
            Case 1
                regcad = "Magna"
            Case 2
                regcad = "Premium"
            Case 3
                regcad = "Diesel"
        End Select

        Select Case EstadoPC
            Case 0 ' Sin comunicacion
                regcad &= "0"
            ' Several states share one image: 1, 8, 9, 12 and 14 all use the "1" picture.
            Case 1, 8, 9, 12, 14 'Esperando
                regcad &= "1"
            Case 2, 3, 4, 5 ' Listo (Numeros se producto)
                regcad &= "2"
            Case 6 'Autorizando
                regcad &= "6"
            Case 7 ' Despachando
                regcad &= "7"
            Case 10 ' Error Linea de Comunicaciones
                regcad &= "10"
            Case 11, 13 ' Leva Levantada y con Error
                regcad &= "11"
        End Select

        regcad &= ".gif"
        Return regcad
    End Function

    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Leaves the page through clean.aspx with the current station number, the same target as
        ' BtnCerrar_Click.
        Response.Redirect("/garretec/comunes/clean.aspx?NumEs=" & CNumEs.Text)
    End Sub

    ''' <summary>
    ''' Reads the state and balance of the selected position. Only states 1, 8 and 11 accept a
    ''' prepayment. A balance above 1 sends the client script BtnMasPrepago the formatted amount
    ''' instead of applying. A negative balance is absorbed into the new amount, and anything else
    ''' is applied directly.
    ''' </summary>
    Private Sub BtnPrepago_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnPrepago.Click
        Dim Prepago As Double
        Dim Necesita_Prepago As Boolean = False

        ' CTipoMensaje remembers which action a later Mensaje YesChoosed event should run. The
        ' text box keeps this value until that postback.
        CTipoMensaje.Text = "Prepago"

        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand

        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            SQLStr = "Select EstadoActual, Prepago From TPosCarga " & _
                        " Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

            Registro = Comm.ExecuteReader
            ' If no row matches, for example when the position box is empty, Read returns False.
            ' The column access then throws into the Catch, which shows the generic refusal alert.
            Registro.Read()
            Prepago = Registro("PrePago")
            ' Necesita_Prepago set to True marks the request as refused. The branch below then
            ' only re-renders the cards.
            If Not (Registro("EstadoActual") = "1" Or Registro("EstadoActual") = "8" Or Registro("EstadoActual") = "11") Then
                RegistraScript("alert('No se puede hacer un Prepago a esta Posicion de Carga ya que su estado no lo permite')")
                Necesita_Prepago = True
            End If
            Registro.Close()
        Catch
            RegistraScript("alert('No se puede hacer un Prepago a esta Posicion de Carga')")
            Necesita_Prepago = True
        End Try

        If Not Necesita_Prepago Then
            ' A balance of exactly 1 or less, for example 0.5, falls through to the apply
            ' branches.
            If Prepago > 1 Then
                RegistraScript("BtnMasPrepago('" & FormatCurrency(Prepago, 2) & "')")
                DoDataBindPosiciones()
            Else
                If Prepago < 0 Then
                    ' The amount text plus a number is a numeric addition in VB. With a balance of
                    ' -15 and an entry of "100", the text becomes "115". AplicaPrepago then adds
                    ' 115 to -15, leaving a balance of 100, the amount the operator typed.
                    CMontoPrepago.Text = CMontoPrepago.Text + System.Math.Abs(Prepago)
                    AplicaPrepago()
                Else
                    AplicaPrepago()
                End If
            End If
        Else
            DoDataBindPosiciones()
        End If

        ' The connection is closed only here. The helper methods called above open their own
        ' connections.
        Conn.Close()
    End Sub

    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed

        ' Dispatches on the value the last Prepago, Cambio or Reautorizar button stored. Any other
        ' value does nothing.
        Select Case CTipoMensaje.Text
            Case "Prepago"
                AplicaPrepago()
            Case "Cambio"
                RegresarCambio()
            Case "Reautorizar"
                Reautorizar()
        End Select

    End Sub

    ''' <summary>
    ''' Adds the typed amount to the position's balance, puts the position back in state 1 and logs
    ''' the action in one batch. On success it clears the inputs, refocuses the position box and
    ''' re-renders. It performs no state check, so callers do that first.
    ''' </summary>
    Protected Sub AplicaPrepago()

        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' @MontoPrepago is sent as text. SQL Server converts it to a number in PrePago +
            ' @MontoPrepago but concatenates it in the log description. An entry of "100" raises
            ' the balance by 100 and logs "AplicandoPrePago:100".
            SQLStr = "Update TPosCarga Set PrePago = PrePago + @MontoPrepago, EstadoActual = 1 " & _
                " Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"

            SQLStr &= " Insert Into TBitacoraGarretec (NumUsuarioGarretec, Descripcion, NumPosCarga) " & _
                "Values (" & Session("Usuario_GARRETEC").ToString & ", 'AplicandoPrePago:' + @MontoPrepago, @NumPosCarga)"

            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@MontoPrepago", CMontoPrepago.Text)
            Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            ' On failure, the error page receives the error text and the SQL batch, both passed
            ' through encripta.QuitarCambioDeLinea. The clearing below does not run because the
            ' redirect aborts the thread.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        Finally
            Conn.Close()
        End Try

        ' The inputs are cleared only after a successful update, so a failed attempt does not
        ' reach this point with the typed values.
        CNumPosCarga.Text = ""
        CMontoPrepago.Text = ""
        Javascript.SetFocusControl("CNumPosCarga", Me.Page)

        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Zeroes the balance and resets the position to state 1, but only if the database still shows
    ''' state 1 or 8 when the batch runs. Otherwise it logs the state it found. A plain
    ''' "RegresarCambio" log row with user 0 is then written in every case, so each call adds one or
    ''' two log rows.
    ''' </summary>
    Protected Sub RegresarCambio()
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try

            ' If no row matches, @EstadoActual stays NULL. The IF condition is then not true and
            ' the Else insert runs.
            SQLStr = "Declare @EstadoActual int " & _
                    "Select @EstadoActual = EstadoActual From TPosCarga Where (NumPosCarga = @NumPosCarga And NumEs = @NumEs) " & _
                    "if (@EstadoActual = 1 or @EstadoActual = 8) " & _
                    "Update TPosCarga Set PrePago = 0, EstadoActual = 1  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs " & _
                    "Else Insert Into TBitacoraGarretec (NumUsuarioGarretec, Descripcion, NumPosCarga) Values (0, 'RegresarCambio Error, EstadoActual:'+STR(@EstadoActual), @NumPosCarga) "

            SQLStr &= " Insert Into TBitacoraGarretec (NumUsuarioGarretec, Descripcion, NumPosCarga) " & _
                        "Values (0, 'RegresarCambio', @NumPosCarga)"


            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        Finally
            Conn.Close()
        End Try

        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Puts the position back in state 1 without touching its balance and logs the action under the
    ''' session user. Callers check that the position is in state 8 with a positive balance.
    ''' </summary>
    Protected Sub Reautorizar()
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            SQLStr = "Update TPosCarga Set EstadoActual = 1  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            SQLStr &= " Insert Into TBitacoraGarretec (NumUsuarioGarretec, Descripcion, NumPosCarga) " & _
                        "Values (" & Session("Usuario_GARRETEC").ToString & ", 'ReautorizarVenta, EstadoActual=1', @NumPosCarga)"

            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        Finally
            Conn.Close()
        End Try

        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Returns change only for positions in state 1 or 8 with a positive balance. It calls
    ''' RegresarCambio directly, without a confirmation step, and re-renders in every case.
    ''' </summary>
    Private Sub BtnCambio_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnCambio.Click
        Dim Prepago As Double
        Dim Necesita_Cambio As Boolean = False

        CTipoMensaje.Text = "Cambio"

        ' Necesita_Cambio is still False here, so this block runs on every click.
        If Not Necesita_Cambio Then
            Dim Conn As SqlClient.SqlConnection = Nothing
            Dim Comm As New SqlClient.SqlCommand

            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim Str_Conn As String = Application("Conexion")
            Dim SQLStr As String = ""

            Try
                Conn = New SqlClient.SqlConnection(Str_Conn)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                SQLStr = "Select PrePago, EstadoActual From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = SQLStr
                Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

                Registro = Comm.ExecuteReader
                Registro.Read()
                ' Unlike BtnPrepago_Click, a missing row throws and sends the user to the error
                ' page rather than showing an alert.
                If CInt(Registro("EstadoActual")) = 1 Or CInt(Registro("EstadoActual")) = 8 Then
                    Prepago = Registro("Prepago")
                Else
                    RegistraScript("alert('No se puede regresar el Cambio a esta Posicion de Carga\n\nSu estado no es Esperando')")
                    Necesita_Cambio = True
                End If
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            Finally
                Conn.Close()
            End Try

            If Not Necesita_Cambio Then
                ' A zero or negative balance shows the "Cero Pesos" alert instead of writing to
                ' the database.
                If Prepago > 0 Then
                    RegresarCambio()
                Else
                    RegistraScript("alert('No se pueden Regresar Cero Pesos');")
                End If
            End If
        End If

        ' This rebind runs even after RegresarCambio's own rebind. The reset at the top of
        ' DoDataBindPosiciones prevents duplicated cards.
        DoDataBindPosiciones()

    End Sub

    ''' <summary>
    ''' Queues a ticket for the selected position's current movement on the station's self-service
    ''' printer. It reads the printer number, then the movement and its amount, then inserts a
    ''' TImpresionesPend row, all on one connection closed at the end.
    ''' </summary>
    Private Sub BtnTicket_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnTicket.Click
        Dim Monto As Double
        Dim Necesita_Impresion As Boolean = False
        Dim NumImpresora As Integer
        Dim NumMov As Integer

        If Not Necesita_Impresion Then

            Dim Conn As SqlClient.SqlConnection = Nothing
            Dim Comm As New SqlClient.SqlCommand

            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim Str_Conn As String = Application("Conexion")
            Dim SQLStr As String = ""

            Try
                Conn = New SqlClient.SqlConnection(Str_Conn)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            ' The parameters are added once and stay on the command across the CommandText changes
            ' below. Each query uses the ones it names.
            Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

            Try
                SQLStr = "Select NumImpAutoServicio From TEstaciones Where NumEs = @NumEs"
                Comm.CommandText = SQLStr

                Registro = Comm.ExecuteReader
                Registro.Read()
                ' If the station has no row, or the printer column is NULL, the assignment throws
                ' and redirects to the error page.
                NumImpresora = Registro("NumImpAutoServicio")
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            End Try

            Try
                SQLStr = "Select NumEs, NumMov, Monto=(Select Monto From TMovs Where NumMov = TPosCarga.NumMov) From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"

                Comm.CommandText = SQLStr

                Registro = Comm.ExecuteReader
                Registro.Read()
                NumMov = Registro("NumMov")
                Monto = Registro("Monto")
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            End Try

            Try
                ' The movement, printer and amount are written into the text of the statement,
                ' while the station goes in as a parameter.
                SQLStr = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values " & _
                        "(@NumEs, " & NumMov.ToString & ", " & NumImpresora.ToString & ", " & Monto.ToString & ")"

                Comm.CommandText = SQLStr
                Comm.ExecuteNonQuery()
            Catch
                ' Any failure of the insert is reported to the operator as the sale already being
                ' in the print queue.
                RegistraScript("alert('Esta Venta ya esta en la Cola de Impresion');")
            Finally
                Conn.Close()
            End Try
        End If


        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Looks up the movement currently linked to the selected position and sends the user to the
    ''' company list of the invoicing section with opcion=2 and that movement number.
    ''' </summary>
    Private Sub BtnFactura_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnFactura.Click
        Dim NumMov As Integer
        Dim Necesita_Facturacion As Boolean = False

        If Not Necesita_Facturacion Then
            Dim Conn As SqlClient.SqlConnection = Nothing
            Dim Comm As New SqlClient.SqlCommand

            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim Str_Conn As String = Application("Conexion")
            Dim SQLStr As String = ""

            Try
                Conn = New SqlClient.SqlConnection(Str_Conn)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                SQLStr = "Select NumEs, NumMov From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = SQLStr
                Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

                Registro = Comm.ExecuteReader
                Registro.Read()
                ' A missing row or a NULL NumMov makes this assignment throw, which redirects to
                ' the error page.
                NumMov = Registro("NumMov")
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            Finally
                Conn.Close()
            End Try

            Response.Redirect("/garretec/facturacion/listar_empresas_factura.aspx?opcion=2&NumMov=" & NumMov.ToString)
        End If
        DoDataBindPosiciones()
    End Sub

    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnActualizar.Click
        ' Re-renders the cards from the current database state without changing anything.
        DoDataBindPosiciones()
    End Sub

    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnCerrar.Click
        ' Leaves the page through clean.aspx with the station number.
        Response.Redirect("/garretec/comunes/clean.aspx?NumEs=" & CNumEs.Text)
    End Sub

    ''' <summary>
    ''' Re-authorizes a sale only when the position is in state 8 with a positive balance. It then
    ''' calls Reautorizar without a confirmation step and re-renders in every case.
    ''' </summary>
    Private Sub BtnReautorizar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnReautorizar.Click
        Dim Necesita_Venta As Boolean = False

        CTipoMensaje.Text = "Reautorizar"

        If Not Necesita_Venta Then
            Dim Conn As SqlClient.SqlConnection = Nothing
            Dim Comm As New SqlClient.SqlCommand

            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim Str_Conn As String = Application("Conexion")
            Dim SQLStr As String = ""

            Try
                Conn = New SqlClient.SqlConnection(Str_Conn)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                SQLStr = "Select PrePago, EstadoActual From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = SQLStr
                Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

                Registro = Comm.ExecuteReader
                Registro.Read()
                ' CInt uses banker's rounding. A balance of 0.4 or 0.5 becomes 0 and is refused,
                ' while 0.6 or 1.5 becomes 1 or 2 and passes. The empty Then branch lets only the
                ' refusal path act.
                If CInt(Registro("EstadoActual")) = 8 And CInt(Registro("Prepago")) > 0 Then
                Else
                    RegistraScript("alert('No se puede Reautorizar Venta en esta Posicion de Carga que no tiene Prepago Disponible');")
                    Necesita_Venta = True
                End If
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            Finally
                Conn.Close()
            End Try

            If Not Necesita_Venta Then
                Reautorizar()
            End If
        End If

        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Starts assigning the position's current sale to a company. It fetches the movement's number,
    ''' amount and invoice number. A sale whose invoice number is 0 gets its details loaded and the
    ''' card-entry panel shown. Any other sale gets an alert and a re-render.
    ''' </summary>
    Private Sub BtnCapturarVenta_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnCapturarVenta.Click
        Dim NumMov As Integer
        Dim NumFactura As Integer
        Dim Monto As Double
        Dim Necesita_Venta As Boolean = False

        ' A card or company from an earlier lookup is cleared first, so BtnAceptar_Click can only
        ' use a company found after this point.
        IDBandaMagnetica.Text = ""
        PanelEmpresa.Visible = False

        If Not Necesita_Venta Then
            Dim Conn As SqlClient.SqlConnection = Nothing
            Dim Comm As New SqlClient.SqlCommand

            Dim Registro As SqlClient.SqlDataReader = Nothing
            Dim Str_Conn As String = Application("Conexion")
            Dim SQLStr As String = ""

            Try
                Conn = New SqlClient.SqlConnection(Str_Conn)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                SQLStr = "Select NumEs, NumMov, Monto=(Select Monto From TMovs Where NumMov = TPosCarga.NumMov), NumFactura=(Select NumFactura From TMovs Where NumMov = TPosCarga.NumMov) From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = SQLStr
                Comm.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", CNumEs.Text)

                Registro = Comm.ExecuteReader
                Registro.Read()
                NumMov = Registro("NumMov")
                Monto = Registro("Monto")
                ' A NULL NumFactura cannot be assigned to an Integer, so such a row goes to the
                ' error page.
                NumFactura = Registro("NumFactura")
                Registro.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
            Finally
                Conn.Close()
            End Try
        End If

        ' VB converts False to 0 here, so the test is true exactly when NumFactura is 0.
        If NumFactura = False Then
            LlenarMovimiento(NumMov)
            PanelTarjeta.Visible = True
        Else
            RegistraScript("alert('Esta Venta ya a sido Asignada a una Empresa o esta Facturada y no puede asignarse a una Empresa');")
            DoDataBindPosiciones()
        End If


    End Sub

    ''' <summary>
    ''' Copies one movement's details into the labels that BtnAceptar_Click later posts back. Fecha
    ''' is converted with style 21 and cut to 16 characters, giving "yyyy-mm-dd hh:mi". LFecha3
    ''' carries the same text as the sale date.
    ''' </summary>
    Protected Sub LlenarMovimiento(ByVal NumMov As Integer)
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand

        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0")
        End Try

        Try

            SQLStr = "Select TMovs.NumMov, Fecha = Convert(char(16), TMovs.Fecha, 21), TMovs.Volumen, TMovs.IEPS, IVA, TMovs.Precio, TProductos.Descripcion, TMovs.Monto, TMovs.NumPosCarga," & _
                    "NumImpresora = (Select NumImpresora From TPosCarga Where NumPosCarga = TMovs.NumPosCarga), NumFactura " & _
                    "From TMovs, TProductos, TEstaciones Where	TMovs.Producto = TProductos.Producto and TMovs.NumEs = TEstaciones.NumEs" & _
                    " and NumMov  = " & NumMov.ToString

            Comm.CommandText = SQLStr

            Registro = Comm.ExecuteReader
            ' If the join returns several rows, the last one wins. If it returns none, the labels
            ' keep whatever they held before.
            Do While Registro.Read()
                LNumMov2.Text = Registro("NumMov")
                LFecha2.Text = Registro("Fecha")
                LFecha3.Text = Registro("Fecha")
                LVolumen2.Text = Registro("Volumen")
                LProducto2.Text = Registro("Descripcion")
                CMonto.Text = Registro("Monto")
            Loop

            Registro.Close()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        Finally
            Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the company of TipoEmpresa 2 linked to the scanned card. It shows the company's name,
    ''' initials and balance, and stores its number and the card id for BtnAceptar_Click.
    ''' </summary>
    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand

        Dim Registro As SqlClient.SqlDataReader = Nothing
        Dim Str_Conn As String = Application("Conexion")
        Dim SQLStr As String = ""

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0")
        End Try

        Try

            SQLStr = "SELECT     * " & _
                    "FROM TEmpresas " & _
                    "WHERE    tIPOeMPRESA = 2 AND  NumEmpresa = " & _
                    "   (SELECT     NumEmpresa " & _
                    "FROM TIDBandaMagnetica " & _
                    "WHERE      IDBandaMagnetica = @IDBandaMagnetica) "
            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@IDBandaMagnetica", IDBandaMagnetica.Text)

            Registro = Comm.ExecuteReader
            ' If no row is found, or the subquery matches more than one card row, an exception is
            ' raised. The Catch hides the panel and shows the "no company" alert.
            Registro.Read()
            LRazonSocialEmp.Text = Registro("RazonSocial")
            LSiglas.Text = Registro("Siglas")
            LSaldo.Text = FormatCurrency(Registro("Saldo"))
            CNumEmpresa.Text = Registro("NumEmpresa")
            CDescripcion.Text = IDBandaMagnetica.Text
            PanelEmpresa.Visible = True

        Catch
            PanelEmpresa.Visible = False
            RegistraScript("alert('No se Encontro Ninguna Empresa con esta Tarjeta Garretec');")
        Finally
            Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Records the manual sale in one transaction. It runs VentaManualTicket with the labels filled
    ''' by LlenarMovimiento and BtnBuscar_Click, reads the new identity, optionally queues a printed
    ''' note, and commits. It then resets the form and re-renders.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Comm As New SqlClient.SqlCommand
        Dim Transaction As SqlClient.SqlTransaction
        Dim Registro As SqlClient.SqlDataReader = Nothing

        Dim Ident As Integer
        Dim SQLStr As String = ""
        Dim Str_Conn As String = Application("Conexion")

        Try
            Conn = New SqlClient.SqlConnection(Str_Conn)
            Conn.Open()
            Transaction = Conn.BeginTransaction
            Comm.Connection = Conn
            Comm.Transaction = Transaction
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try

            ' SET DATEFORMAT ymd makes SQL Server read @Fecha, which has the "yyyy-mm-dd hh:mi"
            ' form from LlenarMovimiento, as year-month-day. The session user is written into the
            ' statement text.
            SQLStr = "Set DateFormat ymd Exec VentaManualTicket " & _
                    "@NumMov, " & _
                    "@NumEmpresa, " & _
                    Session("Usuario_GARRETEC").ToString() & ", " & _
                    "@Fecha, " & _
                    "@Descripcion, " & _
                    "@Monto"
            Comm.CommandText = SQLStr
            Comm.Parameters.AddWithValue("@NumMov", LNumMov2.Text)
            Comm.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            Comm.Parameters.AddWithValue("@Fecha", LFecha3.Text)
            Comm.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
            Comm.Parameters.AddWithValue("@Monto", CMonto.Text)

            Comm.ExecuteNonQuery()
        Catch
            ' If the procedure fails, the transaction is rolled back and the connection closed
            ' before the redirect ends the request.
            Transaction.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=923&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        End Try

        Try
            ' @@IDENTITY returns the last identity generated on this connection in any scope. It
            ' must be read right after the procedure and before the print insert below, which
            ' could generate another.
            SQLStr = "Select @@IDENTITY as ident"
            Comm.CommandText = SQLStr

            Registro = Comm.ExecuteReader
            Registro.Read()
            Ident = Trim(Registro("ident"))
            Registro.Close()

        Catch
            Transaction.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=" & Session("adaptador") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        If ChkImprimirNota.Checked Then
            Try
                ' The note is queued with the identity just read as its movement number, printer 1
                ' and the @Monto parameter still attached to the command.
                SQLStr = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (" & Session("NumEs").ToString & ", " & Ident.ToString & ", 1, @Monto)"

                Comm.CommandText = SQLStr
                Comm.ExecuteNonQuery()
            Catch
                ' A failure to queue the note only shows an alert. The sale itself is still
                ' committed below.
                RegistraScript("alert('No se pudo enviar la Nota a la Cola de Impresion');")
            Finally

            End Try
        End If

        Try
            ' If the commit fails, the transaction is rolled back and the user is sent to the
            ' error page with err=501.
            Transaction.Commit()
        Catch
            Transaction.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=501&error=" & encripta.QuitarCambioDeLinea(Err.Description, SQLStr))
        Finally
            Conn.Close()
        End Try

        ' The movement labels are reset to "NO ENCONTRADO", so a repeated Aceptar click cannot
        ' post the same movement again.
        LNumMov2.Text = "NO ENCONTRADO"
        CMonto.Text = "NO ENCONTRADO"
        LVolumen2.Text = "NO ENCONTRADO"
        LFecha2.Text = "NO ENCONTRADO"
        LProducto2.Text = "NO ENCONTRADO"
        CDescripcion.Text = "NO ENCONTRADO"
        IDBandaMagnetica.Text = ""

        PanelEmpresa.Visible = False
        PanelTarjeta.Visible = False
        DoDataBindPosiciones()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Drops the card lookup and closes both panels without writing anything, then re-renders.
        IDBandaMagnetica.Text = ""
        PanelEmpresa.Visible = False
        PanelTarjeta.Visible = False
        DoDataBindPosiciones()
    End Sub

    ''' <summary>
    ''' Queues a startup script on the current page. Trailing semicolons are trimmed and exactly one
    ''' is appended, so "a()" and "a();;" both become "a();".
    ''' </summary>
    Protected Sub RegistraScript(ByVal Script As String)
        Dim p As Page = HttpContext.Current.Handler
        Script = Script.TrimEnd(";") & ";"
        ' Mono's ScriptManager drops the script when the page has no ScriptManager; ClientScript is what it falls back to.
        p.ClientScript.RegisterStartupScript(p.GetType(), Guid.NewGuid().ToString(), Script, True)
        p = Nothing
    End Sub

    ''' <summary>
    ''' Applies the typed amount to the selected position without re-checking its state. The state
    ''' check happens only in BtnPrepago_Click.
    ''' </summary>
    Protected Sub BtnMasPrepago_Click(sender As Object, e As EventArgs) Handles BtnMasPrepago.Click
        Call AplicaPrepago()
    End Sub
End Class
