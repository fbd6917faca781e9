/*
 * Serves a web page that shows one row of the TProductos table, picked by the Producto request
 * value, and lets the signed-in user edit or delete it. Every request first settles the session
 * user, signing in when Bandera is 1, then checks the page permission and opens a connection. Only
 * the first, non-postback request reads the row; each column is copied into both a display Label
 * and an edit TextBox. BtnModificar swaps those pairs between read and edit views, BtnGuardar
 * writes the edit controls back with an UPDATE, and BtnEliminar deletes the row. Both writes add a
 * TBitacoraGarretec entry in the same transaction, then return to listar_productos.aspx. Products
 * 1, 2 and 3 are handled as fuels: they cannot be deleted, and only four columns are updated for
 * them.
 */
namespace garretec {
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Data.SqlClient;
	using System.Diagnostics;
	using System.Runtime.CompilerServices;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Web.Profile;
	using System.Web.Security;
	using Microsoft.VisualBasic;
	using Microsoft.VisualBasic.CompilerServices;

	/// <summary>
	/// IRequiresSessionState gives the page read and write access to Session, where it keeps the
	/// signed-in user number, nickname and the denial messages.
	/// </summary>
	public class manejo_productos : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState {
		/// <summary>
		/// Each control field is reached through the protected virtual property of the same name
		/// without the leading underscore. Five of those properties (Mensaje, CTipo, BtnEliminar,
		/// BtnModificar, BtnGuardar) also attach this page's event handler when the field is
		/// assigned.
		/// </summary>
		private MsgBox.MsgBox _Mensaje;
		private System.Web.UI.WebControls.Label _Titulo;
		private System.Web.UI.WebControls.TextBox _CProducto;
		private System.Web.UI.WebControls.TextBox _CNumUsuario;
		/// <summary>
		/// Holds the Tipo value read from the database on the first request, untrimmed.
		/// BtnModificar checks it for "2" to decide whether the folio controls join the edit view.
		/// </summary>
		private System.Web.UI.WebControls.TextBox _CTipoAnt;
		private System.Web.UI.WebControls.Label _LUsuario;
		private System.Web.UI.WebControls.Label _LCodigo;
		private System.Web.UI.WebControls.TextBox _CCodigo;
		private System.Web.UI.WebControls.RequiredFieldValidator _VCodigo;
		private System.Web.UI.WebControls.RegularExpressionValidator _RECodigo;
		private System.Web.UI.WebControls.Label _LPrecio;
		private System.Web.UI.WebControls.TextBox _CPrecio;
		private System.Web.UI.WebControls.RequiredFieldValidator _VPrecio;
		private System.Web.UI.WebControls.RangeValidator _REPrecio;
		private System.Web.UI.WebControls.Label _LDescripcion;
		private System.Web.UI.WebControls.TextBox _CDescripcion;
		private System.Web.UI.WebControls.RequiredFieldValidator _VDescripcion;
		private System.Web.UI.WebControls.RegularExpressionValidator _REDescripcion;
		private System.Web.UI.WebControls.Label _LPrecioFact;
		private System.Web.UI.WebControls.TextBox _CPrecioFact;
		private System.Web.UI.WebControls.RequiredFieldValidator _VPrecioFact;
		private System.Web.UI.WebControls.RangeValidator _REPrecioFact;
		private System.Web.UI.WebControls.Label _LDisponibles;
		private System.Web.UI.WebControls.TextBox _CDisponibles;
		private System.Web.UI.WebControls.RequiredFieldValidator _VDisponibles;
		private System.Web.UI.WebControls.RangeValidator _REDisponibles;
		private System.Web.UI.WebControls.Label _LIEPS;
		private System.Web.UI.WebControls.TextBox _CIEPS;
		private System.Web.UI.WebControls.RequiredFieldValidator _Requiredfieldvalidator2;
		private System.Web.UI.WebControls.RangeValidator _Rangevalidator2;
		private System.Web.UI.WebControls.Label _LClavePemex;
		private System.Web.UI.WebControls.TextBox _CClavePemex;
		private System.Web.UI.WebControls.RequiredFieldValidator _Requiredfieldvalidator1;
		private System.Web.UI.WebControls.RangeValidator _Rangevalidator1;
		private System.Web.UI.WebControls.Label _LTipo;
		private System.Web.UI.WebControls.DropDownList _CTipo;
		private System.Web.UI.WebControls.Label _LFolioVale;
		private System.Web.UI.WebControls.Label _LFolioVales;
		private System.Web.UI.WebControls.TextBox _CFolioVales;
		private System.Web.UI.WebControls.RequiredFieldValidator _VFolioVales;
		private System.Web.UI.WebControls.RangeValidator _REFolioVales;
		private System.Web.UI.WebControls.Button _BtnEliminar;
		private System.Web.UI.WebControls.Button _BtnModificar;
		private System.Web.UI.WebControls.Button _BtnGuardar;
		private System.Web.UI.HtmlControls.HtmlForm _forma;

		/// <summary>
		/// The page has no markup event wiring for Init and Load, so both handlers are attached
		/// here; without these lines Page_Load would never run.
		/// </summary>
		public manejo_productos() {
			this.Init += new System.EventHandler(Page_Init);
			this.Load += new System.EventHandler(Page_Load);
		}

		protected virtual MsgBox.MsgBox Mensaje {
			get {
				return _Mensaje;
			}
			// Synchronized makes the setter lock on the page instance, so two threads assigning
			// the control cannot interleave the detach and attach steps.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				// A new delegate to the same method on the same instance compares equal to the one
				// attached earlier, so the -= below really removes the old subscription. When the
				// control is replaced, the handler therefore moves to the new control instead of
				// staying on the old one too.
				MsgBox.MsgBox.YesChoosedEventHandler handler = new MsgBox.MsgBox.YesChoosedEventHandler(Mensaje_YesChoosed);
				if ((_Mensaje != null)) {
					_Mensaje.YesChoosed -= handler;
				}
				_Mensaje = value;
				if ((_Mensaje != null)) {
					_Mensaje.YesChoosed += handler;
				}
			}
		}

		protected virtual System.Web.UI.WebControls.Label Titulo {
			get {
				return _Titulo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_Titulo = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CProducto {
			get {
				return _CProducto;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CProducto = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CNumUsuario {
			get {
				return _CNumUsuario;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CNumUsuario = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CTipoAnt {
			get {
				return _CTipoAnt;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CTipoAnt = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LUsuario {
			get {
				return _LUsuario;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LUsuario = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LCodigo {
			get {
				return _LCodigo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LCodigo = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CCodigo {
			get {
				return _CCodigo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CCodigo = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VCodigo {
			get {
				return _VCodigo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VCodigo = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RegularExpressionValidator RECodigo {
			get {
				return _RECodigo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_RECodigo = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LPrecio {
			get {
				return _LPrecio;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LPrecio = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CPrecio {
			get {
				return _CPrecio;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CPrecio = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VPrecio {
			get {
				return _VPrecio;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VPrecio = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator REPrecio {
			get {
				return _REPrecio;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_REPrecio = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LDescripcion {
			get {
				return _LDescripcion;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LDescripcion = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CDescripcion {
			get {
				return _CDescripcion;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CDescripcion = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VDescripcion {
			get {
				return _VDescripcion;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VDescripcion = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RegularExpressionValidator REDescripcion {
			get {
				return _REDescripcion;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_REDescripcion = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LPrecioFact {
			get {
				return _LPrecioFact;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LPrecioFact = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CPrecioFact {
			get {
				return _CPrecioFact;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CPrecioFact = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VPrecioFact {
			get {
				return _VPrecioFact;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VPrecioFact = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator REPrecioFact {
			get {
				return _REPrecioFact;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_REPrecioFact = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LDisponibles {
			get {
				return _LDisponibles;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LDisponibles = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CDisponibles {
			get {
				return _CDisponibles;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CDisponibles = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VDisponibles {
			get {
				return _VDisponibles;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VDisponibles = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator REDisponibles {
			get {
				return _REDisponibles;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_REDisponibles = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LIEPS {
			get {
				return _LIEPS;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LIEPS = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CIEPS {
			get {
				return _CIEPS;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CIEPS = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator Requiredfieldvalidator2 {
			get {
				return _Requiredfieldvalidator2;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_Requiredfieldvalidator2 = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator Rangevalidator2 {
			get {
				return _Rangevalidator2;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_Rangevalidator2 = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LClavePemex {
			get {
				return _LClavePemex;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LClavePemex = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CClavePemex {
			get {
				return _CClavePemex;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CClavePemex = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator Requiredfieldvalidator1 {
			get {
				return _Requiredfieldvalidator1;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_Requiredfieldvalidator1 = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator Rangevalidator1 {
			get {
				return _Rangevalidator1;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_Rangevalidator1 = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LTipo {
			get {
				return _LTipo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LTipo = value;
			}
		}

		/// <summary>
		/// Assigning the drop-down wires CTipo_SelectedIndexChanged, which shows or hides the folio
		/// input when the type choice changes.
		/// </summary>
		protected virtual System.Web.UI.WebControls.DropDownList CTipo {
			get {
				return _CTipo;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				System.EventHandler handler = new System.EventHandler(CTipo_SelectedIndexChanged);
				if ((_CTipo != null)) {
					_CTipo.SelectedIndexChanged -= handler;
				}
				_CTipo = value;
				if ((_CTipo != null)) {
					_CTipo.SelectedIndexChanged += handler;
				}
			}
		}

		protected virtual System.Web.UI.WebControls.Label LFolioVale {
			get {
				return _LFolioVale;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LFolioVale = value;
			}
		}

		protected virtual System.Web.UI.WebControls.Label LFolioVales {
			get {
				return _LFolioVales;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_LFolioVales = value;
			}
		}

		protected virtual System.Web.UI.WebControls.TextBox CFolioVales {
			get {
				return _CFolioVales;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_CFolioVales = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RequiredFieldValidator VFolioVales {
			get {
				return _VFolioVales;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_VFolioVales = value;
			}
		}

		protected virtual System.Web.UI.WebControls.RangeValidator REFolioVales {
			get {
				return _REFolioVales;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_REFolioVales = value;
			}
		}

		/// <summary>
		/// Assigning the button wires BtnEliminar_Click, the only shown path into EliminarProducto.
		/// </summary>
		protected virtual System.Web.UI.WebControls.Button BtnEliminar {
			get {
				return _BtnEliminar;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				System.EventHandler handler = new System.EventHandler(BtnEliminar_Click);
				if ((_BtnEliminar != null)) {
					_BtnEliminar.Click -= handler;
				}
				_BtnEliminar = value;
				if ((_BtnEliminar != null)) {
					_BtnEliminar.Click += handler;
				}
			}
		}

		/// <summary>
		/// Assigning the button wires BtnModificar_Click, which flips the page between its read and
		/// edit views.
		/// </summary>
		protected virtual System.Web.UI.WebControls.Button BtnModificar {
			get {
				return _BtnModificar;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				System.EventHandler handler = new System.EventHandler(BtnModificar_Click);
				if ((_BtnModificar != null)) {
					_BtnModificar.Click -= handler;
				}
				_BtnModificar = value;
				if ((_BtnModificar != null)) {
					_BtnModificar.Click += handler;
				}
			}
		}

		/// <summary>
		/// Assigning the button wires BtnGuardar_Click, which writes the edit controls back to
		/// TProductos.
		/// </summary>
		protected virtual System.Web.UI.WebControls.Button BtnGuardar {
			get {
				return _BtnGuardar;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				System.EventHandler handler = new System.EventHandler(BtnGuardar_Click);
				if ((_BtnGuardar != null)) {
					_BtnGuardar.Click -= handler;
				}
				_BtnGuardar = value;
				if ((_BtnGuardar != null)) {
					_BtnGuardar.Click += handler;
				}
			}
		}

		protected virtual System.Web.UI.HtmlControls.HtmlForm forma {
			get {
				return _forma;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_forma = value;
			}
		}

		#region Web Form Designer generated code
		/// <summary>
		/// InitializeComponent is empty, so Page_Init does no setup beyond calling it.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent() {
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		#endregion
		private void Page_Init(object sender, System.EventArgs e) {
			InitializeComponent();
		}

		private void Page_Load(object sender, System.EventArgs e) {
			// Records this page's address under the Action session key at the start of every
			// request, postbacks included.
			Session["Action"] = "/garretec/gasolinera/productos/manejo_productos.aspx?algo=0";
			System.Data.SqlClient.SqlCommand commandSQL;
			System.Data.SqlClient.SqlConnection conectaBD = null;
			DataSet registroSet;
			System.Data.SqlClient.SqlDataReader registroSQL = null;
			string consultaSQL;
			string cadenaConeccion;
			AccesoGarretec accesoGARRETEC;

			// Bandera=1 means the request carries sign-in data. CSobreNombre, CClave and NumEs are
			// handed to AccesoGarretec.ValidarUsuarioGARRETEC, and the user number and nickname it
			// produces are stored in Session for the checks below and for the audit inserts.
			if ((Request["Bandera"] == "1")) {
				accesoGARRETEC = new AccesoGarretec();
				accesoGARRETEC.ValidarUsuarioGARRETEC(Conversions.ToString(Application["Conexion"]), Request["CSobreNombre"], Request["CClave"], Conversions.ToInteger(Request["NumEs"]));
				Session["Usuario_GARRETEC"] = accesoGARRETEC.NumUsuarioGARRETEC;
				Session["SobreNombre"] = accesoGARRETEC.SobreNombre;
				Session["NumEs"] = Request["NumEs"];
				LUsuario.Text = Conversions.ToString(Session["SobreNombre"]);
			}

			// A missing or non-numeric user number means nobody is signed in (for example, a null
			// session value), and the user is sent back to garretec.aspx with session=1.
			// Response.Redirect with one argument ends the request, so nothing after it runs.
			if ((Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(Session["Usuario_GARRETEC"])) == false)) {
				Response.Redirect("/garretec/garretec.aspx?session=1");
			}

			LUsuario.Text = Conversions.ToString(Session["SobreNombre"]);
			accesoGARRETEC = new AccesoGarretec();
			// Permiso returns 0 or -1 to stop the page. 0 goes to the configured error page with
			// the database and server names. -1 stores three denial messages in Session and goes
			// to garretec.aspx?mensaje=1. Any other result lets the page go on.
			switch (accesoGARRETEC.Permiso(Conversions.ToString(Application["Conexion"]), Conversions.ToInteger(Session["Usuario_GARRETEC"]), 69)) {
				case 0:
					// The URL is built by chaining VB object additions: PaginaError, the
					// back/err/ref query part, BD, Servidor, then the current error text passed
					// through encripta.QuitarCambioDeLinea.
					Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), Application["BD"]), ", Servidor: "), Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, "")))));
					break;
				case -1:
					Session["mensaje1"] = "Usuario no tiene Privilegios";
					Session["mensaje2"] = "Privilegio Denegado: Manejo de Productos";
					Session["mensaje3"] = "Opcion: Manejo de Productos";
					Response.Redirect("/garretec/garretec.aspx?mensaje=1");
					break;
			}
			conectaBD = null;
			commandSQL = new System.Data.SqlClient.SqlCommand();
			registroSet = new DataSet();
			registroSQL = null;
			consultaSQL = "";
			cadenaConeccion = Conversions.ToString(Application["Conexion"]);
			// The product key is taken from Request on every request, postbacks included. Because
			// it is set after posted data is loaded, any value posted back for CProducto is
			// overwritten. The save and delete handlers therefore act on whatever Producto the
			// current request carries.
			CProducto.Text = Request["Producto"];
			// A connection failure goes to the error page with err=0. The redirect ends the
			// request, so the reads below never see a null connection.
			try {
				conectaBD = new System.Data.SqlClient.SqlConnection(cadenaConeccion);
				conectaBD.Open();
				commandSQL.Connection = conectaBD;
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), Application["BD"]), ", Servidor: "), Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, "")))));
				ProjectData.ClearProjectError();
			}
			// The row is read only on the first request. On postbacks the TextBoxes and Labels
			// keep their values through view state and posted data, so user edits are not replaced
			// by database values before BtnGuardar_Click reads them.
			if ((this.Page.IsPostBack == false)) {
				try {
					consultaSQL = "Select Producto, Codigo, Descripcion, Precio, PrecioFact, Disponibles, Tipo, ClavePemex, FolioVales, IEPS From TProductos Where Producto= @Producto";
					commandSQL.CommandText = consultaSQL;
					// The key is passed as a parameter, not spliced into the SQL text.
					commandSQL.Parameters.AddWithValue("@Producto", CProducto.Text);
					registroSQL = commandSQL.ExecuteReader();
					// The result of Read is not checked. If no row matches, the first column
					// access below throws, and the catch sends the user to the error page with
					// err=171, the product key and the hint that it may have been deleted.
					registroSQL.Read();
					// Each column is trimmed and written twice: the TextBox feeds the edit view
					// and BtnGuardar, and the Label is the read-only display. BtnModificar later
					// toggles each pair.
					CCodigo.Text = Strings.Trim(Conversions.ToString(registroSQL["Codigo"]));
					LCodigo.Text = Strings.Trim(Conversions.ToString(registroSQL["Codigo"]));
					CDescripcion.Text = Strings.Trim(Conversions.ToString(registroSQL["Descripcion"]));
					LDescripcion.Text = Strings.Trim(Conversions.ToString(registroSQL["Descripcion"]));
					CPrecio.Text = Strings.Trim(Conversions.ToString(registroSQL["Precio"]));
					LPrecio.Text = Strings.Trim(Conversions.ToString(registroSQL["Precio"]));
					CPrecioFact.Text = Strings.Trim(Conversions.ToString(registroSQL["PrecioFact"]));
					LPrecioFact.Text = Strings.Trim(Conversions.ToString(registroSQL["PrecioFact"]));
					CIEPS.Text = Strings.Trim(Conversions.ToString(registroSQL["IEPS"]));
					LIEPS.Text = Strings.Trim(Conversions.ToString(registroSQL["IEPS"]));
					CDisponibles.Text = Strings.Trim(Conversions.ToString(registroSQL["Disponibles"]));
					LDisponibles.Text = Strings.Trim(Conversions.ToString(registroSQL["Disponibles"]));
					CClavePemex.Text = Strings.Trim(Conversions.ToString(registroSQL["ClavePemex"]));
					LClavePemex.Text = Strings.Trim(Conversions.ToString(registroSQL["ClavePemex"]));
					CFolioVales.Text = Strings.Trim(Conversions.ToString(registroSQL["FolioVales"]));
					LFolioVales.Text = Strings.Trim(Conversions.ToString(registroSQL["FolioVales"]));
					CTipoAnt.Text = Conversions.ToString(registroSQL["Tipo"]);
					// The type list selects the item whose Value equals the stored Tipo. If no
					// item matches, FindByValue returns null and IndexOf gives -1, which leaves no
					// item selected.
					CTipo.SelectedIndex = CTipo.Items.IndexOf(CTipo.Items.FindByValue(Conversions.ToString(registroSQL["Tipo"])));
					// Products 1, 2 and 3 never show the delete button. EliminarProducto also
					// refuses them, so a forged click still does nothing.
					if (((CProducto.Text == "1") | (CProducto.Text == "2") | (CProducto.Text == "3"))) {
						BtnEliminar.Visible = false;
					}
					// ConditionalCompareObjectEqual uses VB comparison rules on the raw column
					// value, so Tipo matches "1" whether the column holds text or a number. Type 1
					// enables the IEPS input, type 2 shows the folio labels, and type 0 only sets
					// the caption; any other value leaves LTipo as it was.
					if ((Operators.ConditionalCompareObjectEqual(registroSQL["Tipo"], "1", false))) {
						LTipo.Text = "Combustibles";
						CIEPS.Enabled = true;
					} else if ((Operators.ConditionalCompareObjectEqual(registroSQL["Tipo"], "2", false))) {
						LFolioVale.Visible = true;
						LFolioVales.Visible = true;
						LTipo.Text = "Vales";
					} else if ((Operators.ConditionalCompareObjectEqual(registroSQL["Tipo"], "0", false))) {
						LTipo.Text = "Productos";
					}
					registroSQL.Close();
				} catch (System.Exception exc) {
					ProjectData.SetProjectError(exc);
					// Here the error page gets err=171 and the query text in place of the database
					// and server names, so the failing statement shows up in the error details.
					Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=171&ref=Producto: "), CProducto.Text), "&ref2=Probablemente haya sido Borrado&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQL)))));
					ProjectData.ClearProjectError();
				}
			}
			// Closes the connection opened above on every request that gets this far. The button
			// handlers open their own connections later in the same request.
			conectaBD.Close();
		}

		/// <summary>
		/// Each Visible flag is inverted, not set, so one click moves every field from its Label to
		/// its edit control (and Guardar replaces Modificar), and a second click moves them back.
		/// The result depends on the starting visibility set in the markup.
		/// </summary>
		private void BtnModificar_Click(object sender, System.EventArgs e) {
			LCodigo.Visible = (LCodigo.Visible == false);
			LDescripcion.Visible = (LDescripcion.Visible == false);
			LPrecio.Visible = (LPrecio.Visible == false);
			LPrecioFact.Visible = (LPrecioFact.Visible == false);
			LIEPS.Visible = (LIEPS.Visible == false);
			LDisponibles.Visible = (LDisponibles.Visible == false);
			LClavePemex.Visible = (LClavePemex.Visible == false);
			LTipo.Visible = (LTipo.Visible == false);
			BtnGuardar.Visible = (BtnGuardar.Visible == false);
			BtnModificar.Visible = (BtnModificar.Visible == false);
			CCodigo.Visible = (CCodigo.Visible == false);
			CDescripcion.Visible = (CDescripcion.Visible == false);
			CPrecio.Visible = (CPrecio.Visible == false);
			CPrecioFact.Visible = (CPrecioFact.Visible == false);
			CIEPS.Visible = (CIEPS.Visible == false);
			CDisponibles.Visible = (CDisponibles.Visible == false);
			CClavePemex.Visible = (CClavePemex.Visible == false);
			CTipo.Visible = (CTipo.Visible == false);
			// For fuel products, code, description, price and available count become read-only,
			// and the type list is hidden with its label shown. Only the billing price, IEPS and
			// the remaining key field stay editable, which matches the four-column UPDATE that
			// BtnGuardar uses for these products.
			if (((CProducto.Text == "1") | (CProducto.Text == "2") | (CProducto.Text == "3"))) {
				CCodigo.ReadOnly = true;
				CDescripcion.ReadOnly = true;
				CPrecio.ReadOnly = true;
				CDisponibles.ReadOnly = true;
				CTipo.Visible = false;
				LTipo.Visible = true;
				Mensaje.ShowMessage("Este Producto es un Combustible, asi que solo podra Modificar el Precio de Facturacion");
			}
			// The folio field and its value label join the toggle only when the stored type was
			// "2". For other types the folio field stays hidden, and BtnGuardar then saves 0 for
			// it.
			if ((CTipoAnt.Text == "2")) {
				CFolioVales.Visible = (CFolioVales.Visible == false);
				LFolioVales.Visible = (LFolioVales.Visible == false);
			}
			// Puts the cursor in the code box once the edit view is shown.
			Javascript.SetFocusControl("CCodigo", this.Page);
		}

		/// <summary>
		/// Saves the edit controls inside one transaction together with an audit row, then returns
		/// to the product list. Any failure rolls back and goes to the error page, so either both
		/// rows are written or neither.
		/// </summary>
		private void BtnGuardar_Click(object sender, System.EventArgs e) {
			System.Data.SqlClient.SqlTransaction transactionSQL = default;
			System.Data.SqlClient.SqlCommand commandSQL;
			System.Data.SqlClient.SqlConnection conectaBD = null;
			System.Data.SqlClient.SqlDataReader registroSQL = null;
			commandSQL = new System.Data.SqlClient.SqlCommand();
			string consultaSQLrespaldo;
			consultaSQLrespaldo = "";
			string cadenaConeccion;
			cadenaConeccion = Conversions.ToString(Application["Conexion"]);
			// A hidden folio field means the product is not of type 2 (or the user chose another
			// type), so FolioVales is stored as 0. Example: type 0 with a leftover folio of 15 in
			// the hidden box saves 0, not 15.
			if ((CFolioVales.Visible == false)) {
				CFolioVales.Text = "0";
			}
			try {
				conectaBD = new System.Data.SqlClient.SqlConnection(cadenaConeccion);
				conectaBD.Open();
				transactionSQL = conectaBD.BeginTransaction();
				commandSQL.Connection = conectaBD;
				commandSQL.Transaction = transactionSQL;
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), Application["BD"]), ", Servidor: "), Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, "")))));
				ProjectData.ClearProjectError();
			}
			// The same key test as on load and in EliminarProducto. Fuels update only PrecioFact,
			// IEPS, the key field after IEPS and FolioVales, so their code, description, type,
			// price and available count cannot change even if those boxes were posted.
			bool esCombustible = ((CProducto.Text == "1") | (CProducto.Text == "2") | (CProducto.Text == "3"));
			if (esCombustible) {
				consultaSQLrespaldo = "Update TProductos set  PrecioFact  = @PrecioFact, IEPS = @IEPS, ClavePemex = @ClavePemex , FolioVales = @FolioVales Where Producto = @Producto";
			} else {
				consultaSQLrespaldo = "Update TProductos set  Codigo = @Codigo, Descripcion = @Descripcion, Tipo = @Tipo, Precio  = @Precio, PrecioFact  = @PrecioFact, IEPS = @IEPS, Disponibles = @Disponibles, ClavePemex = @ClavePemex , FolioVales = @FolioVales Where Producto = @Producto";
			}
			commandSQL.CommandText = consultaSQLrespaldo;
			// Parameters are added only when the non-fuel statement names them, so the parameter
			// list always matches the chosen SQL text.
			if (!esCombustible) {
				commandSQL.Parameters.AddWithValue("@Codigo", CCodigo.Text);
				commandSQL.Parameters.AddWithValue("@Descripcion", CDescripcion.Text);
				commandSQL.Parameters.AddWithValue("@Tipo", CTipo.SelectedItem.Value);
				// Numeric columns are sent as strings from the TextBoxes, and SQL Server converts
				// them. Text that does not convert, such as "12,5x", makes ExecuteNonQuery fail,
				// and the catch rolls back and reports err=251 with the description.
				commandSQL.Parameters.AddWithValue("@Precio", CPrecio.Text);
			}
			commandSQL.Parameters.AddWithValue("@PrecioFact", CPrecioFact.Text);
			commandSQL.Parameters.AddWithValue("@IEPS", CIEPS.Text);
			if (!esCombustible) {
				commandSQL.Parameters.AddWithValue("@Disponibles", CDisponibles.Text);
			}
			commandSQL.Parameters.AddWithValue("@ClavePemex", CClavePemex.Text);
			commandSQL.Parameters.AddWithValue("@FolioVales", CFolioVales.Text);
			// The key comes from CProducto, which Page_Load refilled from Request on this same
			// postback.
			commandSQL.Parameters.AddWithValue("@Producto", CProducto.Text);
			try {
				commandSQL.ExecuteNonQuery();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=251&ref="), CDescripcion.Text), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			}
			try {
				// The audit row is written with the same command and transaction, so it is
				// committed only if the update above succeeded.
				consultaSQLrespaldo = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumProducto, Descripcion) Values (@Usuario, @Producto,'Modif de Producto')";
				commandSQL.CommandText = consultaSQLrespaldo;
				// The command is reused. Without Clear, the update's parameters would remain and
				// @Producto would be added a second time, and the insert would fail.
				commandSQL.Parameters.Clear();
				// The session key here is "Usuario_Garretec", with a different letter case from the
				// "Usuario_GARRETEC" key set in Page_Load. Session keys are case-insensitive by
				// default, so both names read the same value.
				commandSQL.Parameters.AddWithValue("@Usuario", Session["Usuario_Garretec"].ToString());
				commandSQL.Parameters.AddWithValue("@Producto", CProducto.Text);
				commandSQL.ExecuteNonQuery();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=118&ref=Modificar Producto: "), CDescripcion.Text), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			}
			try {
				// Commit makes the update and the audit row permanent together. The finally block
				// closes the connection whether the commit succeeds or not.
				transactionSQL.Commit();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=-1&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			} finally {
				conectaBD.Close();
			}
			// Reached only when no step redirected to the error page, since each of those
			// redirects ends the request.
			Response.Redirect("/garretec/gasolinera/productos/listar_productos.aspx");

		}

		private void BtnEliminar_Click(object sender, System.EventArgs e) {
			EliminarProducto();
		}

		/// <summary>
		/// Deletes the current product and logs the deletion in one named transaction, then returns
		/// to the product list.
		/// </summary>
		protected void EliminarProducto() {
			// Products 1, 2 and 3 are never deleted. The method returns with no message, no
			// database access and no redirect, so the page simply re-renders.
			if (((CProducto.Text == "1") | (CProducto.Text == "2") | (CProducto.Text == "3"))) {
				return;
			}
			System.Data.SqlClient.SqlTransaction transactionSQL = default;
			System.Data.SqlClient.SqlCommand commandSQL;
			System.Data.SqlClient.SqlConnection conectaBD = null;
			commandSQL = new System.Data.SqlClient.SqlCommand();
			System.Data.SqlClient.SqlDataReader registroSQL;
			string consultaSQLrespaldo;
			string cadenaConeccion;
			cadenaConeccion = Conversions.ToString(Application["Conexion"]);
			registroSQL = null;
			consultaSQLrespaldo = "";
			try {
				conectaBD = new System.Data.SqlClient.SqlConnection(cadenaConeccion);
				conectaBD.Open();
				// The transaction is named BajaProducto. The commit and the rollbacks below act on
				// it as a whole.
				transactionSQL = conectaBD.BeginTransaction("BajaProducto");
				commandSQL.Connection = conectaBD;
				commandSQL.Transaction = transactionSQL;
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), Application["BD"]), ", Servidor: "), Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, "")))));
				ProjectData.ClearProjectError();
			}
			try {
				// A failing delete, for example one blocked by rows elsewhere that still refer to
				// this product, rolls back, closes the connection and reports err=210. It uses
				// back=-2 and the description held in LDescripcion, which has kept the value from
				// the first request.
				consultaSQLrespaldo = "Delete From TProductos Where Producto = @Producto";
				commandSQL.CommandText = consultaSQLrespaldo;
				commandSQL.Parameters.AddWithValue("@Producto", CProducto.Text);
				commandSQL.ExecuteNonQuery();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				conectaBD.Close();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-2&err=210&ref="), LDescripcion.Text), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			}
			try {
				// Logs the deletion under the signed-in user's number. The description text is
				// stored exactly as written in this literal.
				consultaSQLrespaldo = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumProducto, Descripcion) Values (@Usuario, @Producto, 'Elimacion Producto')";
				commandSQL.CommandText = consultaSQLrespaldo;
				// Clear drops the delete's @Producto before the insert adds its own copy, so the
				// name is not declared twice.
				commandSQL.Parameters.Clear();
				commandSQL.Parameters.AddWithValue("@Usuario", Session["Usuario_Garretec"].ToString());
				commandSQL.Parameters.AddWithValue("@Producto", CProducto.Text);
				commandSQL.ExecuteNonQuery();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				conectaBD.Close();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-2&err=118&ref=Eliminar Producto: "), LDescripcion.Text), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			}
			try {
				// Only the commit makes the delete and its audit row permanent. A failure here
				// rolls back and reports err=-1, and the finally block closes the connection
				// either way.
				transactionSQL.Commit();
			} catch (System.Exception exc) {
				ProjectData.SetProjectError(exc);
				transactionSQL.Rollback();
				Response.Redirect((Conversions.ToString(Operators.AddObject(Operators.AddObject(Application["PaginaError"], "?back=-2&err=-1&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, consultaSQLrespaldo)))));
				ProjectData.ClearProjectError();
			} finally {
				conectaBD.Close();
			}
			Response.Redirect("/garretec/gasolinera/productos/listar_productos.aspx");
		}

		/// <summary>
		/// Runs when the message box reports a Yes choice. The body is empty, so choosing Yes has
		/// no effect.
		/// </summary>
		private void Mensaje_YesChoosed(object sender, string Key) {
		}

		/// <summary>
		/// Goes back to the product list without saving anything.
		/// </summary>
		private void BtnAtras_ServerClick(object sender, System.EventArgs e) {
			Response.Redirect("/garretec/gasolinera/productos/listar_productos.aspx");
		}

		/// <summary>
		/// Value "2" shows the folio input and its caption, and any other type hides them.
		/// BtnGuardar reads this visibility: a hidden folio field is saved as 0.
		/// </summary>
		private void CTipo_SelectedIndexChanged(object sender, System.EventArgs e) {
			if ((CTipo.SelectedItem.Value == "2")) {
				CFolioVales.Visible = true;
				LFolioVale.Visible = true;
			} else {
				CFolioVales.Visible = false;
				LFolioVale.Visible = false;
			}
		}
	}
}
