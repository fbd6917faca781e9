''' <summary>
''' Shows the fuel dispenser positions of one service station as clickable tiles, and queues a
''' ticket reprint for a chosen position. On each request Page_Load settles the station number in
''' CNumEs, taking it from the session on the first load. DoDataBindGarretec then rebuilds the tiles
''' from TPosCarga, using FormatoNumero, LlenarCeros and Manguera to turn numbers and states into
''' image names. Clicking a tile's hose image stores its position number in the hidden CNumPosCarga
''' field and calls the page script submitboton with 'BtnImprimir'. That handler looks up a recent
''' sale at that position and inserts it into TImpresionesPend, using the printer list that
''' LlenarImpresoras fills once unless ChkMismaImpresora is checked.
''' </summary>
Public Class impresion_tickets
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
    ''' CNumEs must hold the station number before DoDataBindGarretec and LlenarImpresoras run,
    ''' because both read it. The session value is copied only on the first request and only when
    ''' the box is empty, so a number already in the box takes precedence.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            If CNumEs.Text = "" Then CNumEs.Text = CType(Session("NumEs"), String)
        End If
        ' The tiles are built on every request, post backs included, and the station resolved
        ' there is written back to CNumEs before the printer list is filled.
        DoDataBindGarretec()
        ' Filling the printer list only on the first request keeps the user's choice across post
        ' backs, since binding again would reset the selection to the first printer.
        If Not Page.IsPostBack Then LlenarImpresoras()
    End Sub

    ''' <summary>
    ''' Works in two phases on one connection. First it resolves which station to show and writes
    ''' its number back to CNumEs, then it reads every charge position of that station and appends
    ''' one HTML tile per position to one of the five Dispensarios labels. Each failure ends in a
    ''' redirect to the application's error page, with a code in the query string.
    ''' </summary>
    Protected Sub DoDataBindGarretec()
        ' Comandos
        Dim Comando As SqlClient.SqlCommand
        Dim DBConexion As SqlClient.SqlConnection = Nothing
        Dim Color As String
        Dim CadenaResguardo As Array
        Dim NumPosCarga As Integer
        Dim CodigoDisp As Integer, CamposCarga, CamposVolumen As Array
        Dim i, NumEs As Integer
        Dim DrComando As SqlClient.SqlDataReader = Nothing
        Dim SQLCmd As String
        ' The connection string, the error page address and other settings are read from
        ' application state.
        Dim ConexionS As String = CType(Application.Item("Conexion"), String)

        Comando = New SqlClient.SqlCommand
        SQLCmd = ""
        ' CodigoDisp picks which of the five labels receives the next tile, starting with the
        ' first.
        CodigoDisp = 1
        i = 1
        ' Background attribute inserted into the outer table of every tile.
        Color = "bgColor='#ffffff'"

        Try
            ' Abre la Base de Datos
            DBConexion = New SqlClient.SqlConnection(ConexionS)
            DBConexion.Open()
            Comando.Connection = DBConexion
        Catch
            ' Response.Redirect ends the request by default, so the queries below do not run after
            ' a failed open.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0")
        End Try

        Try
            '****************************************
            '*
            '*  Despliega las Ventas Actuales
            '*
            '****************************************
            SQLCmd = "Select NumEs, RazonSocial, Estaciones=(Select Count(*) From TEstaciones Where NumEs > 0) From TEstaciones "
            ' The Estaciones column counts all stations numbered above zero, whatever Where clause
            ' follows, so it tells whether the station choice is ambiguous. A numeric box value
            ' selects that station through a parameter; anything else, including an empty box,
            ' lists every station.
            If IsNumeric(CNumEs.Text) Then
                SQLCmd = SQLCmd & "Where NumEs = @NumEs"
                Comando.Parameters.AddWithValue("@NumEs", CInt(CNumEs.Text))
            Else
                SQLCmd = SQLCmd & "Where NumEs > 0"
            End If
            Comando.CommandText = SQLCmd
            DrComando = Comando.ExecuteReader

            Try
                ' Only the first row is read. If no station matches, Read returns False and
                ' reading a column throws, which the inner Catch turns into the 'no station found'
                ' redirect.
                DrComando.Read()
                ' Without a number in the box, more than one station is an error. Otherwise the
                ' row's NumEs is taken and written back to CNumEs so later requests and
                ' LlenarImpresoras use it. For example, with an empty box and Estaciones = 1, that
                ' single station is shown.
                If DrComando("Estaciones") > 1 And Not IsNumeric(CNumEs.Text) Then
                    ' Response.Redirect raises a ThreadAbortException; the When filters on the
                    ' Catch clauses let that exception pass instead of treating it as a new error
                    ' and redirecting again.
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=Existen mas de una Estacion de Servicio, debe especificar el Numero de Estacion")
                Else
                    NumEs = DrComando("NumEs")
                    CNumEs.Text = NumEs.ToString
                    ' The reader must be closed here because the position query below reuses the
                    ' same command and connection.
                    DrComando.Close()
                End If
            Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
                ' Err.Description and the SQL text are appended to the error page address
                ' unchanged.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=No se encontro ninguna Estacion de Servicio&Error=" _
                + Err.Description + "&Sql=" + SQLCmd)
            End Try
        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
            Response.Redirect(Application("PaginaError") + "?back=-1&err=18")
        Finally
            ' The reader and connection are closed here only when a redirect is under way. On
            ' success the connection stays open for the position query, which closes it in its own
            ' Finally.
            If Response.IsRequestBeingRedirected Then
                If DrComando IsNot Nothing Then DrComando.Close()
                DBConexion.Close()
            End If
        End Try

        ' NumEs is an Integer read from the database and is concatenated into this query. The
        ' @NumEs parameter added earlier is still on the command, but this text does not refer to
        ' it.
        Try
            ' Pide la informacion de las Posiciones de Carga
            SQLCmd = "Select 	NumPosCarga, " _
            + "Descripcion, " _
            + "Display=LTrim(RTrim(DisplayR1))+' '+LTrim(RTrim(Displayr2)), " _
            + "EstadoActual, " _
            + "Producto, " _
            + "Monto, " _
            + "Volumen, " _
            + "NumManguera=dbo.NumManguera(NumPosCarga, NumEs, Producto), " _
            + "EstadoPC=(Select Descripcion From TTEstadoPC Where EstadoPC = TPosCarga.EstadoActual), " _
            + "ModoOperacion=(Select Descripcion From TTModoOperPC Where ModoOperPC = TPosCarga.ModoActual) " _
            + "From TPosCarga Where NumEs = " & NumEs.ToString
            Comando.CommandText = SQLCmd
            DrComando = Comando.ExecuteReader

            'Crea la Cadena de Resguardo de los Datos
            While DrComando.Read
                ' Each value becomes a fixed-width char array, left-padded with 'E' markers that
                ' render as blank images. For example, position 5 becomes 'E5', and Monto 123.45
                ' becomes '123.45' and then 'E123.45'. A value wider than the width is kept whole,
                ' so the tile just shows more digits.
                CadenaResguardo = LlenarCeros(DrComando("NumPosCarga").ToString, 2).ToCharArray
                NumPosCarga = DrComando("NumPosCarga")
                CamposCarga = LlenarCeros(FormatoNumero(DrComando("Monto"), 2), 7).ToCharArray
                CamposVolumen = LlenarCeros(FormatoNumero(DrComando("Volumen"), 2), 7).ToCharArray

                ' Tiles are dealt in turn over the five labels, 1 through 5 and then back to 1.
                ' With seven rows, the first label gets rows one and six, the second gets rows two
                ' and seven, and the others one each, in the order the reader returns them.
                Select Case CodigoDisp
                    Case 1
                        ' The hose image, named by Manguera from product and state, is the click
                        ' target. Its onclick writes this position's number into the form's
                        ' CNumPosCarga field and calls submitboton with 'BtnImprimir';
                        ' BtnImprimir_Click later reads that field.
                        Dispensarios1.Text = Dispensarios1.Text + "<table border='1' cellspacing='0' width='150' " + Color + ">" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<img onclick=""document.forma.CNumPosCarga.value = " + NumPosCarga.ToString + ";" _
                        + "submitboton('BtnImprimir')"" width='70' src='/garretec/design/imagenes/" _
                        + CType(Manguera(DrComando("Producto"), DrComando("EstadoActual")), String) + "'>" _
                        + "</td>" _
                        + "<td>" _
                        + "<table border='1'>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table bgcolor='#C0C0C0'>" _
                        + "<tr>" _
                        + "<td align='middle'>"
                        ' Position digits use the large 20-pixel images with a 'G' suffix, so '7'
                        ' becomes 7G.jpg, while an 'E' pad becomes Blanco.jpg.
                        For i = 0 To UBound(CadenaResguardo)
                            If CadenaResguardo(i) = "E" Then Dispensarios1.Text =
                             Dispensarios1.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                             Else Dispensarios1.Text = Dispensarios1.Text _
                             + "<img width='20' src='/garretec/design/imagenes/numeros/" _
                             + CadenaResguardo(i) + "G.jpg'>"
                        Next
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Monto<font><br>"
                        ' Amount characters map to 10-pixel images: '.' to Punto.jpg, 'E' to
                        ' Blanco.jpg, and a digit d to d.jpg.
                        For i = 0 To UBound(CamposCarga)
                            If CamposCarga(i) = "." Then Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposCarga(i) = "E" Then Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposCarga(i) + ".jpg'>"
                        Next
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Volumen<font><br>"
                        ' Volume uses the same character-to-image mapping as the amount.
                        For i = 0 To UBound(CamposVolumen)
                            If CamposVolumen(i) = "." Then Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposVolumen(i) = "E" Then Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios1.Text = Dispensarios1.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposVolumen(i) + ".jpg'>"
                        Next
                        ' Closes the nested tables and adds a caption row with the position
                        ' description and, in bold, its state text from TTEstadoPC.
                        Dispensarios1.Text = Dispensarios1.Text + "</td></tr>" _
                        + "</table></td></tr></table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "</table>" _
                        + "</td>" _
                        + "</tr>" _
                        + "<tr>" _
                        + "<td align='center'>" _
                        & "<font size='2'>" + DrComando("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + DrComando("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        ' The next tile goes to the second label.
                        CodigoDisp = 2

                    ' Cases 2 to 5 repeat the case 1 markup, differing only in the label they
                    ' append to and the next value of CodigoDisp. A change to the tile layout has
                    ' to be made in all five cases.
                    Case 2
                        Dispensarios2.Text = Dispensarios2.Text + "<table border='1' cellspacing='0' width='150' " + Color + ">" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<img onclick=""document.forma.CNumPosCarga.value = " + NumPosCarga.ToString + ";" _
                        + "submitboton('BtnImprimir')"" width='70' src='/garretec/design/imagenes/" _
                        + CType(Manguera(DrComando("Producto"), DrComando("EstadoActual")), String) + "'>" _
                        + "</td>" _
                        + "<td>" _
                        + "<table border='1'>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table bgcolor='#C0C0C0'>" _
                        + "<tr>" _
                        + "<td align='middle'>"
                        For i = 0 To UBound(CadenaResguardo)
                            If CadenaResguardo(i) = "E" Then Dispensarios2.Text =
                             Dispensarios2.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                             Else Dispensarios2.Text = Dispensarios2.Text _
                             + "<img width='20' src='/garretec/design/imagenes/numeros/" _
                             + CadenaResguardo(i) + "G.jpg'>"
                        Next
                        Dispensarios2.Text = Dispensarios2.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Monto<font><br>"
                        For i = 0 To UBound(CamposCarga)
                            If CamposCarga(i) = "." Then Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposCarga(i) = "E" Then Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposCarga(i) + ".jpg'>"
                        Next
                        Dispensarios2.Text = Dispensarios2.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Volumen<font><br>"
                        For i = 0 To UBound(CamposVolumen)
                            If CamposVolumen(i) = "." Then Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposVolumen(i) = "E" Then Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios2.Text = Dispensarios2.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposVolumen(i) + ".jpg'>"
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
                        & "<font size='2'>" + DrComando("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + DrComando("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        CodigoDisp = 3

                    Case 3
                        Dispensarios3.Text = Dispensarios3.Text + "<table border='1' cellspacing='0' width='150' " + Color + ">" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<img onclick=""document.forma.CNumPosCarga.value = " + NumPosCarga.ToString + ";" _
                        + "submitboton('BtnImprimir')"" width='70' src='/garretec/design/imagenes/" _
                        + CType(Manguera(DrComando("Producto"), DrComando("EstadoActual")), String) + "'>" _
                        + "</td>" _
                        + "<td>" _
                        + "<table border='1'>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table bgcolor='#C0C0C0'>" _
                        + "<tr>" _
                        + "<td align='middle'>"
                        For i = 0 To UBound(CadenaResguardo)
                            If CadenaResguardo(i) = "E" Then Dispensarios3.Text =
                             Dispensarios3.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                             Else Dispensarios3.Text = Dispensarios3.Text _
                             + "<img width='20' src='/garretec/design/imagenes/numeros/" _
                             + CadenaResguardo(i) + "G.jpg'>"
                        Next
                        Dispensarios3.Text = Dispensarios3.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Monto<font><br>"
                        For i = 0 To UBound(CamposCarga)
                            If CamposCarga(i) = "." Then Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposCarga(i) = "E" Then Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposCarga(i) + ".jpg'>"
                        Next
                        Dispensarios3.Text = Dispensarios3.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Volumen<font><br>"
                        For i = 0 To UBound(CamposVolumen)
                            If CamposVolumen(i) = "." Then Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposVolumen(i) = "E" Then Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios3.Text = Dispensarios3.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposVolumen(i) + ".jpg'>"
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
                        & "<font size='2'>" + DrComando("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + DrComando("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        CodigoDisp = 4


                    Case 4
                        Dispensarios4.Text = Dispensarios4.Text + "<table border='1' cellspacing='0' width='150' " + Color + ">" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<img onclick=""document.forma.CNumPosCarga.value = " + NumPosCarga.ToString + ";" _
                        + "submitboton('BtnImprimir')"" width='70' src='/garretec/design/imagenes/" _
                        + CType(Manguera(DrComando("Producto"), DrComando("EstadoActual")), String) + "'>" _
                        + "</td>" _
                        + "<td>" _
                        + "<table border='1'>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table bgcolor='#C0C0C0'>" _
                        + "<tr>" _
                        + "<td align='middle'>"
                        For i = 0 To UBound(CadenaResguardo)
                            If CadenaResguardo(i) = "E" Then Dispensarios4.Text =
                             Dispensarios4.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                             Else Dispensarios4.Text = Dispensarios4.Text _
                             + "<img width='20' src='/garretec/design/imagenes/numeros/" _
                             + CadenaResguardo(i) + "G.jpg'>"
                        Next
                        Dispensarios4.Text = Dispensarios4.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Monto<font><br>"
                        For i = 0 To UBound(CamposCarga)
                            If CamposCarga(i) = "." Then Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposCarga(i) = "E" Then Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposCarga(i) + ".jpg'>"
                        Next
                        Dispensarios4.Text = Dispensarios4.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Volumen<font><br>"
                        For i = 0 To UBound(CamposVolumen)
                            If CamposVolumen(i) = "." Then Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposVolumen(i) = "E" Then Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios4.Text = Dispensarios4.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposVolumen(i) + ".jpg'>"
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
                        & "<font size='2'>" + DrComando("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + DrComando("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        CodigoDisp = 5

                    Case 5
                        Dispensarios5.Text = Dispensarios5.Text + "<table border='1' cellspacing='0' width='150' " + Color + ">" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<img onclick=""document.forma.CNumPosCarga.value = " + NumPosCarga.ToString + ";" _
                        + "submitboton('BtnImprimir')"" width='70' src='/garretec/design/imagenes/" _
                        + CType(Manguera(DrComando("Producto"), DrComando("EstadoActual")), String) + "'>" _
                        + "</td>" _
                        + "<td>" _
                        + "<table border='1'>" _
                        + "<tr>" _
                        + "<td>" _
                        + "<table bgcolor='#C0C0C0'>" _
                        + "<tr>" _
                        + "<td align='middle'>"
                        For i = 0 To UBound(CadenaResguardo)
                            If CadenaResguardo(i) = "E" Then Dispensarios5.Text =
                             Dispensarios5.Text + "<img width='20' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                             Else Dispensarios5.Text = Dispensarios5.Text _
                             + "<img width='20' src='/garretec/design/imagenes/numeros/" _
                             + CadenaResguardo(i) + "G.jpg'>"
                        Next
                        Dispensarios5.Text = Dispensarios5.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Monto<font><br>"
                        For i = 0 To UBound(CamposCarga)
                            If CamposCarga(i) = "." Then Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposCarga(i) = "E" Then Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposCarga(i) + ".jpg'>"
                        Next
                        Dispensarios5.Text = Dispensarios5.Text + "</td></tr>" _
                        + "<tr>" _
                        + "<td align='center'><font size='1'>Volumen<font><br>"
                        For i = 0 To UBound(CamposVolumen)
                            If CamposVolumen(i) = "." Then Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Punto.jpg'>" _
                            Else If CamposVolumen(i) = "E" Then Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + "Blanco.jpg'>" _
                            Else Dispensarios5.Text = Dispensarios5.Text + "<img width='10' src='/garretec/design/imagenes/numeros/" + CamposVolumen(i) + ".jpg'>"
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
                        & "<font size='2'>" + DrComando("Descripcion") + "</font><br>" _
                        & "<font size='2'><b>" + DrComando("EstadoPC") + "</b></font>" _
                        & "</td>" _
                        & "</tr>" _
                        & "</table><br>"
                        ' After the fifth label the cycle returns to the first.
                        CodigoDisp = 1
                End Select
            End While
        Catch
            ' Any error while building tiles redirects with back=-2, and the Finally closes the
            ' connection in either case.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&Error=" + Err.Description)
        Finally
            DBConexion.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the hose image file name from a product code and a position state. Products 1, 2 and
    ''' 3 give the prefixes Magna, Premium and Diesel, the state is grouped into one of seven
    ''' suffixes, and '.gif' is appended. For example, product 2 with state 4 falls in the 2-to-5
    ''' group and gives 'Premium2.gif', and state 13 gives suffix 11.
    ''' </summary>
    Protected Function Manguera(ByVal Producto As Integer, ByVal EstadoPC As Integer) As String
        Select Case Producto
            Case 1
                Manguera = "Magna"
            Case 2
                Manguera = "Premium"
            Case 3
                Manguera = "Diesel"
        End Select

        ' A state not listed adds no suffix, so product 1 with state 15 gives 'Magna.gif'.
        Select Case EstadoPC
            Case 0
                Manguera = Manguera + "0"
            Case 1, 8, 9, 12, 14
                Manguera = Manguera + "1"
            Case 2, 3, 4, 5
                Manguera = Manguera + "2"
            Case 6
                Manguera = Manguera + "6"
            Case 7
                Manguera = Manguera + "7"
            Case 10
                Manguera = Manguera + "10"
            Case 11, 13
                Manguera = Manguera + "11"
        End Select
        Manguera = Manguera + ".gif"

        Return Manguera
    End Function

    Protected Function LlenarCeros(ByVal Cadena As String, ByVal Tamano As Integer) As String
        Dim I As Integer

        For I = 1 To Tamano
            If Len(Cadena) + I > Tamano Then
                LlenarCeros = LlenarCeros + Cadena
                I = Tamano
            Else
                LlenarCeros = LlenarCeros + "E"
            End If
        Next
    End Function

    ''' <summary>
    ''' Always formats with two decimal places through FormatNumber, then removes commas so grouping
    ''' separators drop out. Under a culture that groups with commas, 1234.5 becomes '1,234.50' and
    ''' then '1234.50'. The Decimales argument does not change the result.
    ''' </summary>
    Protected Function FormatoNumero(ByVal Numero As Double, ByVal Decimales As Integer) As String
        Return Replace(FormatNumber(Numero, 2), ",", "")
    End Function

    ''' <summary>
    ''' Queues a ticket for a sale at the position whose number the tile click placed in
    ''' CNumPosCarga. It finds the sale in TMovs, picks the printer, and inserts a row into
    ''' TImpresionesPend for the station in CNumEs. Problems after the connection opens are reported
    ''' through Mensaje and end the handler rather than redirecting.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As EventArgs) Handles BtnImprimir.Click
        Dim Comando As SqlClient.SqlCommand
        Dim DBConexion As SqlClient.SqlConnection = Nothing
        Dim SQLCmd As String
        Dim DrComando As SqlClient.SqlDataReader = Nothing
        Dim IDImpresora As Integer
        Dim Monto As Double
        Dim NumMov As Integer
        Dim ConexionS As String = CType(Application.Item("Conexion"), String)

        Comando = New SqlClient.SqlCommand
        SQLCmd = ""

        Try
            ' Abre la Base de Datos
            DBConexion = New SqlClient.SqlConnection(ConexionS)
            DBConexion.Open()
            Comando.Connection = DBConexion
        Catch
            ' The error page receives the database and server names from application state, plus
            ' the error text passed through encripta.QuitarCambioDeLinea.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " _
            + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            '************
            '*
            '*  Encuentra el numero de la ultima venta en la posicion de carga
            '*
            '************
            SQLCmd = "Select Top " & CInt(RadioNumeroMovimiento.SelectedItem.Value).ToString & " NumMov, Monto, NumImpresora = (Select NumImpresora From TPosCarga Where NumPosCarga = TMovs.NumPosCarga) From TMovs Where NumPosCarga = " _
            & "@NumPosCarga Order By NumMov Desc"
            ' The selected radio value N sets how many recent sales are read, newest first. Each
            ' row also carries the printer assigned to the position in TPosCarga.
            Comando.CommandText = SQLCmd
            Comando.Parameters.AddWithValue("@NumPosCarga", CNumPosCarga.Value)
            DrComando = Comando.ExecuteReader

            ' Each row overwrites the three variables, so the values kept come from the last row
            ' read, the Nth most recent sale. With N = 3 and sales 50, 49 and 48, the ticket is
            ' for sale 48. If no row matches, all three stay at zero.
            While DrComando.Read
                NumMov = DrComando("NumMov")
                IDImpresora = DrComando("NumImpresora")
                Monto = DrComando("Monto")
            End While
            DrComando.Close()
        Catch
            ' A failed lookup closes the connection here and leaves before the printer choice and
            ' the insert.
            Mensaje.ShowMessage("No se encontro la Venta en la Posicion de Carga")
            DBConexion.Close()
            Exit Sub
        End Try

        ' When ChkMismaImpresora is checked, the printer stored for the position is kept.
        ' Otherwise the printer chosen in CImpresora replaces it, and an empty list stops the
        ' request.
        If Not ChkMismaImpresora.Checked Then
            If CImpresora.SelectedItem Is Nothing Then
                Mensaje.ShowMessage("No hay Impresoras para la Estacion de Servicio")
                DBConexion.Close()
                Exit Sub
            End If
            IDImpresora = CImpresora.SelectedItem.Value
        End If

        Try
            SQLCmd = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) " _
            + "Values (@NumEs, @NumMov, @NumImpresora, @Monto)"
            Comando.CommandText = SQLCmd
            ' Clearing removes @NumPosCarga from the lookup, so the command carries only the four
            ' insert parameters.
            Comando.Parameters.Clear()
            Comando.Parameters.AddWithValue("@NumEs", CInt(CNumEs.Text))
            Comando.Parameters.AddWithValue("@NumMov", NumMov)
            Comando.Parameters.AddWithValue("@NumImpresora", IDImpresora)
            Comando.Parameters.AddWithValue("@Monto", Monto)
            Comando.ExecuteNonQuery()
        Catch ex As SqlClient.SqlException When ex.Number = 2627 OrElse ex.Number = 2601
            Mensaje.ShowMessage("Esta Venta ya se Encuentra en la Cola de Impresion")
        Catch
            Mensaje.ShowMessage("No se pudo enviar la Venta a la Cola de Impresion: " + Err.Description)
        Finally
            ' The connection is closed whether the insert succeeds, hits a duplicate, or fails.
            DBConexion.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Binds the printers of the station in CNumEs to CImpresora, showing Descripcion and keeping
    ''' NumImpresora as the value, then selects the first. It depends on CNumEs already being set,
    ''' which Page_Load ensures by calling it after DoDataBindGarretec. Errors here are swallowed,
    ''' so the list can be left empty; BtnImprimir_Click checks for a missing selection.
    ''' </summary>
    Protected Sub LlenarImpresoras()
        Dim Comando As SqlClient.SqlCommand
        Dim DBConexion As SqlClient.SqlConnection = Nothing
        Dim SQLCmd As String
        Dim DrComando As SqlClient.SqlDataReader = Nothing
        Dim ConexionS As String = CType(Application.Item("Conexion"), String)

        Comando = New SqlClient.SqlCommand
        SQLCmd = ""

        Try
            ' Abre la Base de Datos
            DBConexion = New SqlClient.SqlConnection(ConexionS)
            DBConexion.Open()
            Comando.Connection = DBConexion
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0")
        End Try

        Try
            '****************************************
            '*
            '*  Proceso de Impresion
            '*
            '****************************************
            SQLCmd = "Select NumImpresora, Descripcion From TImpresoras Where NumEs = @NumEs"
            Comando.CommandText = SQLCmd
            Comando.Parameters.AddWithValue("@NumEs", CInt(CNumEs.Text))
            DrComando = Comando.ExecuteReader

            CImpresora.DataTextField = "Descripcion"
            CImpresora.DataValueField = "NumImpresora"
            ' The list binds straight from the open reader, so the reader is closed only after
            ' DataBind has consumed it.
            CImpresora.DataSource = DrComando
            CImpresora.DataBind()
            CImpresora.SelectedIndex = 0
            DrComando.Close()
        Catch
        Finally
            DBConexion.Close()
        End Try
    End Sub
End Class
