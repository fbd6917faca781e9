' Shows and edits the tank controller settings (port, speed, parity, data and stop bits, send and
' receive timeouts, console type) for the station held in session. Page_Load signs the user in
' when asked, checks the session login and permission 91 on every request, and on first load fills
' the station labels, the console type list and both the read and edit views from the controller
' row. The controller number field carries "-1" when the station had no row. BtnGuardar_Click uses
' that to choose between an insert and an update, then writes a log row in the same transaction.
' BtnModificar_Click only switches to the edit panel.
Imports System.Data.SqlClient

Partial Class config_veeder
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

		' Recorded in session on every request, before any login or permission check runs.
		Session("Action") = "/garretec/veeder-root/config_veeder.aspx?algo=0"

		' With Bandera=1 the posted nickname, password and station number are checked, and the
		' results are kept in session. Later requests rely only on those session values.
		If Request("Bandera") = "1" Then
			Dim accesoUsuario As New AccesoGarretec
			' NumEs must be numeric here, because CInt throws otherwise.
			accesoUsuario.ValidarUsuarioGARRETEC(CStr(Application("Conexion")), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
			Session("Usuario_GARRETEC") = accesoUsuario.NumUsuarioGARRETEC
			Session("SobreNombre") = accesoUsuario.SobreNombre
			Session("NumEs") = Request("NumEs")
			LUsuario.Text = CStr(Session("SobreNombre"))
		End If

		' A missing or non-numeric user number means no login, so the request goes back to the
		' main page with session=1.
		If IsNumeric(Session("Usuario_GARRETEC")) = False Then
			Response.Redirect("/garretec/garretec.aspx?session=1")
		End If

		LUsuario.Text = CStr(Session("SobreNombre"))

		Dim acceso As New AccesoGarretec

		' Checked on postbacks too. A result of 0 redirects to the error page with the database
		' and server names, -1 stores three message lines in session and redirects with mensaje=1,
		' and only 1 lets the page go on.
		Select Case acceso.Permiso(CStr(Application("Conexion")), CInt(Session("Usuario_GARRETEC")), 91)
			Case 0
				Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
			Case -1
				Session("mensaje1") = "Usuario no tiene Privilegios"
				Session("mensaje2") = "Privilegio Denegado: Consola de Telemedicion de Tanques"
				Session("mensaje3") = "Opcion: Configuracion de estacion"
				Response.Redirect("/garretec/garretec.aspx?mensaje=1")
			Case 1
				'Continua con el codigo
		End Select

		' Data is read only on the first request. On postbacks the controls keep the values the
		' user edited.
		If Page.IsPostBack = False Then
			'**************************************************1
			Dim myConnection As SqlConnection = Nothing
			Dim myCommand As New SqlCommand
			Dim myDataReader As SqlDataReader = Nothing
			Dim sql As String = ""
			Dim CadenaConex As String = CStr(Application("Conexion"))

			' If the connection fails to open, the request goes to the error page and nothing
			' below it runs.
			Try
				myConnection = New SqlConnection(CadenaConex)
				myConnection.Open()
				myCommand.Connection = myConnection
			Catch
				Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
			End Try

			' Fills the read-only station labels. The result of Read is not tested, so when the
			' station has no row, reading the first column throws and the Catch redirects with the
			' query text.
			Try
				sql = "Select RazonSocial, Siglas, RFC, ClavePemex From TEstaciones " & _
				"Where NumEs = @NumEs"
				myCommand.CommandText = sql
				myCommand.Parameters.Clear()
				myCommand.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())
				myDataReader = myCommand.ExecuteReader()

				myDataReader.Read()
				LRazonSocial.Text = CStr(myDataReader("RazonSocial"))
				LSiglas.Text = CStr(myDataReader("Siglas"))
				LRFC.Text = CStr(myDataReader("RFC"))
				LClavePemex.Text = CStr(myDataReader("ClavePemex"))

				myDataReader.Close()
			Catch

				' Closed before the redirect, because the redirect ends the request and no later
				' Close would run.
				myConnection.Close()
				Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
			End Try

			' Bound before the controller is read so that selecting the stored console type below
			' can find it among the list items.
			Try
				sql = "Select * From TTipoConsolaTT "
				myCommand.CommandText = sql
				myCommand.Parameters.Clear()
				myDataReader = myCommand.ExecuteReader()
				CTipoConsolaTT.DataTextField = "Descripcion"
				CTipoConsolaTT.DataValueField = "TipoConsolaTT"
				CTipoConsolaTT.DataSource = myDataReader
				CTipoConsolaTT.DataBind()
				myDataReader.Close()
			Catch

				myConnection.Close()
				Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
			End Try

			' Lets the Catch tell a station with no controller row apart from a failure while
			' reading a row that was found.
			Dim hayControlador As Boolean = False
			Try
				sql = "Select *, " & _
				"TConsola=(Select Descripcion From TTipoConsolaTT " & _
				"Where TipoConsolaTT = TControladoresTanques.TipoConsolaTT)" & _
				" From TControladoresTanques " & _
				"Where  NumEs = @NumEs"
				myCommand.CommandText = sql
				myCommand.Parameters.Clear()
				myCommand.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())
				myDataReader = myCommand.ExecuteReader()

				' With no row, the first column access below throws. The Catch then opens the edit
				' panel with the number set to "-1", which the save handler treats as an insert.
				' For example, a station without a controller opens straight into edit mode.
				hayControlador = myDataReader.Read()
				If hayControlador Then CNumControladorTanques.Text = myDataReader("NumControladorTanques").ToString()
				LNumEs.Text = CStr(myDataReader("NumEs"))
				LTipoConsolaTT.Text = CStr(myDataReader("TConsola"))
				LDescripcion.Text = CStr(myDataReader("Descripcion"))
				LPuerto.Text = CStr(myDataReader("Puerto"))
				LVelocidad.Text = CStr(myDataReader("Velocidad"))
				LParidad.Text = CStr(myDataReader("Paridad"))
				LBitsDatos.Text = CStr(myDataReader("BitsDatos"))
				LBitsStop.Text = CStr(myDataReader("BitsStop"))
				LTimeOutTx.Text = CStr(myDataReader("TimeOutTx"))
				LTimeOutRx.Text = CStr(myDataReader("TimeOutRx"))

				' FindByValue returns Nothing for a value not in the list, and IndexOf(Nothing)
				' gives -1, which leaves nothing selected instead of failing.
				CTipoConsolaTT.SelectedIndex = CTipoConsolaTT.Items.IndexOf(CTipoConsolaTT.Items.FindByValue(CStr(myDataReader("TipoConsolaTT"))))
				CDescripcion.Text = CStr(myDataReader("Descripcion"))
				' The stored port is trimmed so that padded values still match the item values.
				CPuerto.SelectedIndex = CPuerto.Items.IndexOf(CPuerto.Items.FindByValue(Trim(CStr(myDataReader("Puerto")))))
				CVelocidad.SelectedIndex = CVelocidad.Items.IndexOf(CVelocidad.Items.FindByValue(CStr(myDataReader("Velocidad"))))
				CParidad.SelectedIndex = CParidad.Items.IndexOf(CParidad.Items.FindByValue(CStr(myDataReader("Paridad"))))
				CBitsDatos.SelectedIndex = CBitsDatos.Items.IndexOf(CBitsDatos.Items.FindByValue(CStr(myDataReader("BitsDatos"))))
				CBitsStop.SelectedIndex = CBitsStop.Items.IndexOf(CBitsStop.Items.FindByValue(CStr(myDataReader("BitsStop"))))
				CTimeOutTx.Text = CStr(myDataReader("TimeOutTx"))
				CTimeOutRx.Text = CStr(myDataReader("TimeOutRx"))

				CNumControladorTanques.Text = myDataReader("NumControladorTanques").ToString()

			Catch

				' Any failure in the block leads here, not only a missing row. The number becomes
				' -1 only when no row was read, so a controller that was found keeps its number
				' and will be updated.
				PanelConsulta.Visible = False
				PanelModificacion.Visible = True
				If Not hayControlador Then CNumControladorTanques.Text = "-1"

			Finally

				' Runs on both paths, so the connection closes whether the controller was shown or
				' the edit panel opened.
				myConnection.Close()

			End Try
			'***************************************************
		End If
	End Sub

	Private Sub BtnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir.Click
		Salir()
	End Sub

	Private Sub BtnSalir2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalir2.Click
		Salir()
	End Sub

	''' <summary>
	''' Shared by both exit buttons and simply returns to the main page.
	''' </summary>
	Protected Sub Salir()
		Response.Redirect("/garretec/garretec.aspx")
	End Sub

	''' <summary>
	''' No reload is needed, because the edit controls were already filled on first load or by the
	''' Catch.
	''' </summary>
	Private Sub BtnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModificar.Click
		PanelConsulta.Visible = False
		PanelModificacion.Visible = True
	End Sub

	''' <summary>
	''' Every write runs in one transaction. Each failed step rolls back, closes the connection and
	''' redirects to the error page. Success commits and reloads this page, whose first-load path
	''' shows the saved values.
	''' </summary>
	Private Sub BtnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGuardar.Click
		'***************************************************iniciio
		Dim TRANSACCION As SqlTransaction
		Dim myConnection As SqlConnection = Nothing
		Dim myCommand As New SqlCommand
		Dim myDataReader As SqlDataReader = Nothing
		Dim sql As String = ""
		Dim CadenaConex As String = CStr(Application("Conexion"))

		Try
			myConnection = New SqlConnection(CadenaConex)
			myConnection.Open()
			TRANSACCION = myConnection.BeginTransaction
			myCommand.Connection = myConnection
			myCommand.Transaction = TRANSACCION
		Catch

			Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
		End Try

		Dim mensajeBitacora As String
		' "-1" selects an insert. Any other value updates the row with that number, matched on the
		' session's station as well.
		If CNumControladorTanques.Text = "-1" Then
			sql = "Insert Into TControladoresTanques (NumEs, Descripcion, Puerto, Velocidad, Paridad, BitsDatos, BitsStop, TimeOutTx, TimeOutRx, TipoConsolaTT) " & _
				"Values (@NumEs, @Descripcion, @Puerto, @Velocidad, @Paridad, @BitsDatos, @BitsStop, @TimeOutTx, @TimeOutRx, @TipoConsolaTT)"
			myCommand.Parameters.Clear()
			' The session value is passed as it is here, while the update and log steps pass it as
			' a string.
			myCommand.Parameters.AddWithValue("@NumEs", Session("NumEs"))
			myCommand.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
			myCommand.Parameters.AddWithValue("@Puerto", CPuerto.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@Velocidad", CVelocidad.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@Paridad", CParidad.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@BitsDatos", CBitsDatos.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@BitsStop", CBitsStop.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@TimeOutTx", CTimeOutTx.Text)
			myCommand.Parameters.AddWithValue("@TimeOutRx", CTimeOutRx.Text)
			myCommand.Parameters.AddWithValue("@TipoConsolaTT", CTipoConsolaTT.SelectedItem.Value)
			mensajeBitacora = "Nuevo Controlador Tanques"
		Else
			sql = "Update TControladoresTanques " & _
			"Set " & _
			" Descripcion = @Descripcion, " & _
			"Puerto = @Puerto, " & _
			"TipoConsolaTT = @TipoConsolaTT, " & _
			"Velocidad = @Velocidad, " & _
			"Paridad = @Paridad, " & _
			"BitsDatos = @BitsDatos, " & _
			"BitsStop = @BitsStop, " & _
			"TimeOutTx = @TimeOutTx, " & _
			"TimeOutRx = @TimeOutRx " & _
			"Where NumControladorTanques = @NumControladorTanques " & _
			"And NumEs = @NumEs"
			myCommand.Parameters.Clear()
			myCommand.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
			myCommand.Parameters.AddWithValue("@Puerto", CPuerto.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@TipoConsolaTT", CTipoConsolaTT.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@Velocidad", CVelocidad.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@Paridad", CParidad.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@BitsDatos", CBitsDatos.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@BitsStop", CBitsStop.SelectedItem.Value)
			myCommand.Parameters.AddWithValue("@TimeOutTx", CTimeOutTx.Text)
			myCommand.Parameters.AddWithValue("@TimeOutRx", CTimeOutRx.Text)
			myCommand.Parameters.AddWithValue("@NumControladorTanques", CNumControladorTanques.Text)
			myCommand.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())
			mensajeBitacora = "Modificacion Controlador Tanqu"
		End If

		' A failed insert or update is rolled back and reported with a fixed message about related
		' records.
		Try
			myCommand.CommandText = sql
			myCommand.ExecuteNonQuery()
		Catch
			TRANSACCION.Rollback()
			myConnection.Close()
			Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=El Numero de Tanque no pude ser Modificaco, <br>ya que hay registros relacionados con el&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
		End Try

		' After an insert, @@IDENTITY on the same connection and transaction yields the identity
		' value just created. It replaces "-1" so that the log row refers to the new controller.
		If CNumControladorTanques.Text = "-1" Then
			Try
				myCommand.CommandText = "Select @@IDENTITY as ident"
				myCommand.Parameters.Clear()
				myDataReader = myCommand.ExecuteReader()
				myDataReader.Read()
				CNumControladorTanques.Text = CStr(myDataReader("ident"))
				myDataReader.Close()
			Catch
				TRANSACCION.Rollback()
				myConnection.Close()
				Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
			End Try
		End If


		' The log row records the user, the station, the controller number and whether it was a
		' new controller or a change. Because it is in the same transaction, a failed log write
		' also undoes the controller change.
		Try
			sql = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumControladorTanques, Descripcion) " & _
			   "Values (@NumUsuarioGarretec, @NumEs, @NumControladorTanques, @Descripcion)"
			myCommand.Parameters.Clear()
			myCommand.Parameters.AddWithValue("@NumUsuarioGarretec", Session("Usuario_GARRETEC").ToString())
			myCommand.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())
			myCommand.Parameters.AddWithValue("@NumControladorTanques", CNumControladorTanques.Text)
			myCommand.Parameters.AddWithValue("@Descripcion", mensajeBitacora)

			myCommand.CommandText = sql
			myCommand.ExecuteNonQuery()

		Catch
			TRANSACCION.Rollback()
			myConnection.Close()
			Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
		End Try


		' The connection is closed in Finally whether the commit succeeds or fails.
		Try
			TRANSACCION.Commit()
		Catch
			TRANSACCION.Rollback()
			Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, sql))
		Finally
			myConnection.Close()
		End Try

		'****************************************fin
		Response.Redirect("/garretec/veeder-root/config_veeder.aspx")
	End Sub

End Class
