' Edits a single invoice format, chosen by NumFormatoFactura in the query string: its header
' settings plus the row, column, size and alignment of each invoice element. Page_Load logs in or
' checks the session user, requires permission 91 and finds the caller's station and IVA. On first
' load only, DoDataBind fills the controls and the grid. BtnAceptar_Click saves everything in one
' transaction, using a single SqlCommand whose parameters build up across the steps. It then
' renders a sample invoice of that format to a text file and redirects to the formats list.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Partial Class formato_factura
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        '
        InitializeComponent()
    End Sub

    'NOTA: el Diseñador de Web Forms requiere el siguiente marcador de posición de declaración.
    'No se debe eliminar o mover.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    ''' <summary>
    ''' Runs on every request, postbacks included. Each Response.Redirect here ends the request, so
    ''' the later steps run only for a signed-in, permitted user on a registered workstation.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code Action to initialize the page here
        Session("Action") = "/garretec/facturacion/formato_factura.aspx?algo=0"

        ' Bandera=1 means the credentials and station come on the request itself. They are
        ' validated and copied into session before the numeric check below runs.
        If Request("Bandera") = "1" Then
            Dim usuario_GARRETEC As New AccesoGarretec
            usuario_GARRETEC.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = usuario_GARRETEC.NumUsuarioGARRETEC
            Session("SobreNombre") = usuario_GARRETEC.SobreNombre
            Session("NumEs") = Request("NumEs")
            Me.LUsuario.Text = CStr(Session("SobreNombre"))
        End If

        ' Any request whose session holds no numeric user number goes back to the main page with
        ' session=1. This includes one whose Bandera login did not yield a numeric user.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        Me.LUsuario.Text = CStr(Session("SobreNombre"))
        Dim Acceso As New AccesoGarretec

        ' Permission 91 is checked for the session user. 0 sends to the error page with database
        ' and server details. -1 stores three messages in session and shows them on the main page.
        ' 1 falls through and the page continues.
        Select Case (Acceso.Permiso(Application("Conexion"), CInt(Session("Usuario_GARRETEC")), 91))
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Formatos de Factura"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        Dim cmd As SqlCommand
        Dim Conn As SqlConnection = Nothing
        cmd = New SqlCommand()
        Dim dr As SqlDataReader = Nothing
        Dim cmdStr As String = ""
        Dim cnStr As String = Application("Conexion")

        ' Copied from the query string on every request, so the later queries and the save always
        ' use the format number in the URL, not view state.
        Me.CNumFormatoFactura.Text = Request("NumFormatoFactura")

        ' Abre la conexión
        Try
            Conn = New SqlConnection(cnStr)
            Conn.Open()
            cmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The subquery gives a station number only when a workstation row matches both the
            ' caller's REMOTE_HOST and the session station. If nothing matches, Read returns False
            ' and reading dr("NumEs") throws, which sends the user to register the workstation.
            cmdStr = "Select NumEs, IVA From TEstaciones Where NumEs = (Select NumEs From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs)"
            cmd.CommandText = cmdStr
            cmd.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables.Item("REMOTE_HOST"))
            cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)

            dr = cmd.ExecuteReader
            dr.Read()

            Me.CNumEs.Text = dr("NumEs")
            ' CIVA keeps the station's IVA. BtnAceptar_Click later converts it with CDbl for the
            ' preview invoice.
            Me.CIVA.Text = dr("IVA")
            dr.Close()
        Catch
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        Finally
            Conn.Close()
        End Try

        ' Binding only on the first load keeps the user's grid edits on postback, so
        ' BtnAceptar_Click reads what was typed, not fresh database values.
        If Not Page.IsPostBack Then
            DoDataBind()
        End If
    End Sub

    ''' <summary>
    ''' Loads the format's header into the text boxes and checkboxes, then binds the element grid
    ''' and sets each row's alignment list and include checkbox from the saved positions. It uses
    ''' its own connection, closed in Finally.
    ''' </summary>
    Protected Sub DoDataBind()
        ' Carga los valores iniciales
        ' Abre la conexión 
        Dim cnStr As String = Application("Conexion")

        Dim cmd As SqlCommand
        Dim sqlCmd As String = ""
        Dim Conn As SqlConnection = Nothing
        cmd = New SqlCommand()
        Dim dr As SqlDataReader = Nothing

        Try
            Conn = New SqlConnection(cnStr)
            Conn.Open()
            cmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            sqlCmd = "Select Descripcion, NumArtFact, TamañoFact, Inicio, RenglonesTickets, ClavePemex, IVADesglosado, AjustarVolumen From TTFormatoFactura Where NumFormatoFactura = @NumFormatoFactura"
            cmd.CommandText = sqlCmd
            cmd.Parameters.AddWithValue("@NumFormatoFactura", Me.CNumFormatoFactura.Text)

            dr = cmd.ExecuteReader
            ' When no format has this number, Read returns False and the next field access throws.
            ' The Catch then closes the reader and connection and shows the query on the error
            ' page.
            dr.Read()

            Me.CFormatoFactura.Text = Trim(dr("Descripcion"))
            Me.CNumArtFact.Text = Trim(dr("NumArtFact"))
            Me.CTamanoFact.Text = Trim(dr("TamañoFact"))
            Me.CInicio.Text = Trim(dr("Inicio"))
            Me.CRenglonesTickets.Text = Trim(dr("RenglonesTickets"))

            ' This flag is compared as the string "1" and the checkbox is only ever set, never
            ' cleared here. The two flags below compare to the number 1 and set both states.
            If dr("ClavePemex") = "1" Then
                Me.ChkClavePemex.Checked = True
            End If

            If dr("IVADesglosado") = 1 Then
                Me.ChkIVADesglosado.Checked = True
            Else
                Me.ChkIVADesglosado.Checked = False
            End If

            If dr("AjustarVolumen") = 1 Then
                Me.ChkAjustarVolumen.Checked = True
            Else
                Me.ChkAjustarVolumen.Checked = False
            End If
            dr.Close()
        Catch
            If dr IsNot Nothing Then dr.Close()
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sqlCmd))
        End Try

        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim cont As Integer

        Try
            ' Lists every row of TElementosFact, not just those used by this format. Each position
            ' column comes from TPosFactura for this format, or 0 when none is saved. For example,
            ' an element never placed on format 5 comes back with Renglon 0, Columna 0, Tamaño 0
            ' and Alineacion 0.
            sqlCmd = "Select 	TElementosFact.NumElementoFact, TElementosFact.Descripcion, Renglon=isnull((Select Renglon From TPosFactura Where NumElementoFact = TElementosFact.NumElementoFact and NumFormatoFactura = @NumFormatoFactura),0), Columna=isnull((Select Columna From TPosFactura Where NumElementoFact = TElementosFact.NumElementoFact and NumFormatoFactura = @NumFormatoFactura),0), Tamaño =isnull((Select Tamaño  From TPosFactura Where NumElementoFact = TElementosFact.NumElementoFact and NumFormatoFactura = @NumFormatoFactura),0), Alineacion=isnull((Select Alineacion From TPosFactura Where NumElementoFact = TElementosFact.NumElementoFact and NumFormatoFactura = @NumFormatoFactura),0)From TElementosFact"

            da = New SqlDataAdapter(sqlCmd, Conn)
            da.SelectCommand.Parameters.AddWithValue("@NumFormatoFactura", Me.CNumFormatoFactura.Text)
            ds = New DataSet()
            da.Fill(ds, "TElementosFact")

            'bind to datagrid
            'Datagrid - DatosElementos
            DatosElementosFact.DataSource = ds.Tables("TElementosFact").DefaultView
            DatosElementosFact.DataBind()

            ' Cell 7 holds the bound Alineacion value. 1 selects list index 0 and 2 selects index
            ' 1. Any other value, such as the 0 of an unplaced element, leaves the list's default
            ' selection.
            For cont = 0 To DatosElementosFact.Items.Count - 1
                If DatosElementosFact.Items(cont).Cells(7).Text = 1 Then
                    CType(DatosElementosFact.Items(cont).FindControl("CAlineacion"), DropDownList).SelectedIndex = 0
                ElseIf DatosElementosFact.Items(cont).Cells(7).Text = 2 Then
                    CType(DatosElementosFact.Items(cont).FindControl("CAlineacion"), DropDownList).SelectedIndex = 1
                End If

                ' Renglon 0 marks an element with no saved position, so its include checkbox is
                ' cleared. A saved row keeps whatever checked state the grid template gives it.
                If CType(DatosElementosFact.Items(cont).FindControl("CRenglon"), TextBox).Text = 0 Then
                    CType(DatosElementosFact.Items(cont).FindControl("ChkAgregarElemento"), CheckBox).Checked = False
                End If

            Next cont

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sqlCmd))
        Finally
            Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Saves the header, then walks the grid. Checked rows are inserted or updated in TPosFactura,
    ''' unchecked rows are deleted in one statement, and an audit row is added. The commit comes
    ''' only after all of these. Any failing step rolls back, closes the connection and redirects.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim NumFactura As Integer
        Dim cmd As SqlCommand
        Dim Conn As SqlConnection = Nothing
        Dim cont As Integer
        Dim Renglon As Integer
        Dim Columna As Integer
        Dim Tamaño As Integer
        Dim Alineacion As Integer
        Dim tranSql As SqlTransaction
        Dim AjustarVolumen As Integer
        Dim IVADesglosado As Integer
        Dim ClavePemex As Integer

        cmd = New SqlCommand()
        Dim dr As SqlDataReader = Nothing
        Dim cmdStr As String = ""
        Dim cnStr As String = Application("Conexion")
        Dim Elemento As String = ""

        ' Abre la conexión
        Try
            Conn = New SqlConnection(cnStr)
            Conn.Open()
            ' Every later statement uses this transaction through cmd, so header, positions and
            ' audit row are committed or rolled back together.
            tranSql = Conn.BeginTransaction
            cmd.Connection = Conn
            cmd.Transaction = tranSql
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        If Me.ChkClavePemex.Checked Then
            ClavePemex = 1
        Else
            ClavePemex = 0
        End If

        If Me.ChkIVADesglosado.Checked Then
            IVADesglosado = 1
        Else
            IVADesglosado = 0
        End If

        If Me.ChkAjustarVolumen.Checked Then
            AjustarVolumen = 1
        Else
            AjustarVolumen = 0
        End If

        ' An empty Inicio is saved as "27" and also shown as such if the page is shown again.
        If Me.CInicio.Text = "" Then
            Me.CInicio.Text = "27"
        End If

        Try

            ' The three checkbox flags are built into the text as 0 or 1. The text fields go in as
            ' parameters.
            cmdStr = "Update TTFormatoFactura Set " & _
                    "  Descripcion = @Descripcion" & _
                    " , NumArtFact = @NumArtFact" & _
                    ", TamañoFact = @TamanoFact" & _
                    ", Inicio = @Inicio" & _
                    " , ClavePemex = " & ClavePemex.ToString & _
                    ", IVADesglosado = " & IVADesglosado.ToString & _
                    ", AjustarVolumen = " & AjustarVolumen.ToString & _
                    ", RenglonesTickets = @RenglonesTickets" & _
                    " Where NumFormatoFactura = @NumFormatoFactura"

            cmd.CommandText = cmdStr
            cmd.Parameters.AddWithValue("@Descripcion", Me.CFormatoFactura.Text)
            cmd.Parameters.AddWithValue("@NumArtFact", Me.CNumArtFact.Text)
            cmd.Parameters.AddWithValue("@TamanoFact", Me.CTamanoFact.Text)
            cmd.Parameters.AddWithValue("@Inicio", Me.CInicio.Text)
            cmd.Parameters.AddWithValue("@RenglonesTickets", Me.CRenglonesTickets.Text)
            ' @NumFormatoFactura stays on cmd for the rest of the method. The insert, update,
            ' delete, audit and lookup statements below all reuse it without adding it again.
            cmd.Parameters.AddWithValue("@NumFormatoFactura", Me.CNumFormatoFactura.Text)
            cmd.ExecuteNonQuery()
        Catch
            tranSql.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=130&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
        End Try

        'Inicia el ciclo para los elementos seleccionados de la factura
        For cont = 0 To DatosElementosFact.Items.Count - 1
            'Si el elemnto esta seleccionado
            If CType(DatosElementosFact.Items(cont).FindControl("ChkAgregarElemento"), CheckBox).Checked = True Then
                ' Each checked row is first inserted. If that throws, for example because the
                ' element already has a position for this format, the Catch tries an update
                ' instead. A non-numeric Renglon, Columna or Tamaño also fails the update, which
                ' rolls back the whole save.
                Try 'Es update si ya existe el elemento
                    Renglon = CInt(CType(DatosElementosFact.Items(cont).FindControl("CRenglon"), TextBox).Text)
                    Columna = CInt(CType(DatosElementosFact.Items(cont).FindControl("CColumna"), TextBox).Text)
                    Tamaño = CInt(CType(DatosElementosFact.Items(cont).FindControl("CTamano"), TextBox).Text)
                    Alineacion = CInt(CType(DatosElementosFact.Items(cont).FindControl("CAlineacion"), DropDownList).SelectedItem.Value)

                    ' The row's element number is in cell 0. AsignarParametro overwrites
                    ' @NumElementoFact on later rows, because adding the same name again would
                    ' fail.
                    AsignarParametro(cmd, "@NumElementoFact", CInt(DatosElementosFact.Items(cont).Cells(0).Text))

                    cmdStr = "Insert Into TPosFactura (NumFormatoFactura, NumElementoFact, Renglon, Columna, Tamaño, Alineacion) values (@NumFormatoFactura,@NumElementoFact," & Renglon.ToString & "," & Columna.ToString & "," & Tamaño.ToString & "," & Alineacion.ToString & ")"
                    cmd.CommandText = cmdStr
                    cmd.ExecuteNonQuery()

                Catch
                    Try
                        Renglon = CInt(CType(DatosElementosFact.Items(cont).FindControl("CRenglon"), TextBox).Text)
                        Columna = CInt(CType(DatosElementosFact.Items(cont).FindControl("CColumna"), TextBox).Text)
                        Tamaño = CInt(CType(DatosElementosFact.Items(cont).FindControl("CTamano"), TextBox).Text)
                        Alineacion = CInt(CType(DatosElementosFact.Items(cont).FindControl("CAlineacion"), DropDownList).SelectedItem.Value)

                        AsignarParametro(cmd, "@NumElementoFact", CInt(DatosElementosFact.Items(cont).Cells(0).Text))

                        cmdStr = "Update TPosFactura set Renglon = " & Renglon.ToString & ", Columna = " & Columna.ToString & ", Tamaño  = " & Tamaño.ToString & ", Alineacion = " & Alineacion.ToString & " Where NumElementoFact = @NumElementoFact and NumFormatoFactura = @NumFormatoFactura"
                        cmd.CommandText = cmdStr
                        cmd.ExecuteNonQuery()
                    Catch
                        tranSql.Rollback()
                        Conn.Close()
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
                    End Try
                End Try

            Else 'Sino esta capturado el elemento
                ' Unchecked rows build a comma list of numbered parameters, each holding that
                ' row's element number. For example, unchecked rows 0 and 3 give
                ' "@Elemento0,@Elemento3".
                If Elemento <> "" Then
                    Elemento &= ","
                End If
                Elemento &= "@Elemento" & cont.ToString
                AsignarParametro(cmd, "@Elemento" & cont.ToString, CInt(DatosElementosFact.Items(cont).Cells(0).Text))
            End If
        Next cont

        ' When every row is checked, the list is empty and no delete runs.
        If Elemento <> "" Then
            Try
                cmdStr = "Delete From TPosFactura Where NumElementoFact in (" & Elemento & ") and NumFormatoFactura = @NumFormatoFactura"
                cmd.CommandText = cmdStr
                cmd.ExecuteNonQuery()
            Catch
                tranSql.Rollback()
                Conn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
            End Try
        End If

        Try

            ' Usuario_GARRETEC was already required to be numeric in Page_Load before it is
            ' concatenated here. @NumFormatoFactura was added for the first update and is still on
            ' the command.
            cmdStr = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumFormatoFactura, Descripcion) Values (" & Session("Usuario_GARRETEC").ToString & ", @NumEs, @NumFormatoFactura,'Modif Formato Factura')"
            ' @NumEs first appears on cmd here, so the lookup below can still use it.
            cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)

            cmd.CommandText = cmdStr
            cmd.ExecuteNonQuery()
        Catch
            tranSql.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=118&ref=Modificacion de Formato de Factura: " + _
            Me.CFormatoFactura.Text + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
        End Try

        Dim NumSerie As Integer

        Try
            ' Looks inside the open transaction for one invoice in a series tied to this format,
            ' to preview the format just saved. If there is no such invoice, Read returns False
            ' and the Catch swallows the error, so NumFactura and NumSerie stay 0.
            cmdStr = "Select Top 1 NumFactura, NumSerie From TFacturas Where NumFactura > 0 and NumEmpresa > 0 and NumSerie = (Select Top 1 NumSerie From TSeriesFact Where NumFormatoFactura = @NumFormatoFactura)"
            cmd.CommandText = cmdStr
            dr = cmd.ExecuteReader
            dr.Read()
            NumFactura = dr("NumFactura")
            NumSerie = dr("NumSerie")
        Catch
        Finally
            ' The reader must be closed before Commit, because the connection cannot commit while
            ' a reader is open on it.
            dr.Close()
        End Try

        Try
            tranSql.Commit()
        Catch
            tranSql.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=140&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
        Finally
            Conn.Close()
        End Try

        ' The preview runs only after a successful commit and only when the lookup found both
        ' numbers greater than zero. Otherwise the method ends and the page is shown again with
        ' the saved values.
        If NumFactura > 0 And NumSerie > 0 Then
            Dim strHTML As String
            strHTML = Facturas.ImprimirFactura(cnStr, NumFactura.ToString, NumSerie.ToString, CDbl(Me.CIVA.Text), Now(), False, Application("BD_FEC"), False, False)

            Try
                ' A result of "0" or "1" goes to the error page. Any other text is taken as the
                ' rendered invoice.
                Select Case strHTML
                    Case "0"
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
                    Case "1"
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
                    Case Else
                        'Crea el archivo temporal que tendra el redireccionador
                        Dim Archivo As Object = Application("FolderFacturas") + "FacturaPrevia.txt"
                        ' The file is created through late-bound COM at the server path of the
                        ' FolderFacturas setting plus FacturaPrevia.txt. CreateTextFile replaces
                        ' an existing file by default, so each save overwrites the previous
                        ' preview.
                        Dim FSO As Object = CreateObject("Scripting.FileSystemObject")
                        Dim ArchivoTexto As Object = FSO.CreateTextFile(Server.MapPath(Archivo))
                        ArchivoTexto.writeLine(strHTML)
                        ArchivoTexto.close()
                End Select

            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=911&error=" + encripta.QuitarCambioDeLinea(Err.Description, cmdStr))
            End Try

            Dim Temp As Array
            ' A result of the form "Error:detail" shows the detail in a message and stays on the
            ' page. For example, "Error:Total" gives Temp(1) = "Total". Text without a colon gives
            ' Temp(0) equal to the whole string, which leads to the formats page with
            ' MostrarFactura=1.
            Temp = Split(strHTML, ":")
            If Temp(0) = "Error" Then
                Mensaje.ShowMessage("ERROR, se esta empalmando una o varias cadenas de texto. Error en: " + Temp(1))
            Else
                Response.Redirect("/garretec/facturacion/formatos.aspx?MostrarFactura=1")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the value of an existing parameter or adds a new one. This lets the shared command be
    ''' reused row after row without duplicate names.
    ''' </summary>
    Private Sub AsignarParametro(ByVal cmd As SqlCommand, ByVal nombre As String, ByVal valor As Object)
        If cmd.Parameters.Contains(nombre) Then
            cmd.Parameters(nombre).Value = valor
        Else
            cmd.Parameters.AddWithValue(nombre, valor)
        End If
    End Sub

    ''' <summary>
    ''' Leaves without saving. Nothing on this page has been written at this point.
    ''' </summary>
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/garretec/facturacion/formatos.aspx")
    End Sub

End Class
