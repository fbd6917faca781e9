/*
 * Shows, for one chosen product and a date-time range, sales totals, invoiced totals and a
 * suggested amount, all read from three stored procedures. Page_Load may first sign the user in
 * from request values, then checks the session and a permission, and on the first load fills the
 * product list and a default range. The search button runs BuscarMovimientos, BuscarFacturas and
 * BuscarTiposVenta in that order, and each opens its own connection and writes its results into
 * labels. Those labels are the only state the searches share: the click handler then parses three
 * of them back to work out the suggested figure, so all three searches must run before that step.
 */
namespace garretec
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Data.SqlClient;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Web;
    using System.Web.Security;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;

    /// <summary>
    /// Implementing IRequiresSessionState gives the page read and write access to Session, which
    /// the login and permission steps in Page_Load depend on.
    /// </summary>
    public class factura_mensual : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Backing field for the search button; the BtnBuscarMovimientos property setter is what
        /// attaches the click handler, so the button must be assigned through the property.
        /// </summary>
        [AccessedThroughProperty("BtnBuscarMovimientos")]
        private Button _BtnBuscarMovimientos;

        // Methods
        public factura_mensual()
        {
            // Both handlers are attached here, so Page_Init runs before Page_Load on every
            // request, including postbacks.
            base.Init += new EventHandler(this.Page_Init);
            base.Load += new EventHandler(this.Page_Load);
        }

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
        }

        private void Page_Init(object sender, EventArgs e)
        {
            // InitializeComponent has an empty body, so this call does nothing.
            this.InitializeComponent();
        }

        private void Page_Load(object sender, EventArgs e)
        {
            // Session["Action"] is written on every request, before the login and permission
            // checks that may redirect away.
            this.Session["Action"] = "/garretec/facturacion/factura_mensual/factura_mensual.aspx?algo=0";
            // A Bandera value of exactly "1" means the request carries credentials; the user is
            // validated against the connection string with the nickname, key and NumEs values, and
            // the resulting user number and nickname are stored in the session for later requests.
            if (Operators.CompareString(this.Request["Bandera"], "1", false) == 0)
            {
                AccesoGarretec garretec = new AccesoGarretec();
                garretec.ValidarUsuarioGARRETEC(Conversions.ToString(this.Application["Conexion"]), this.Request["CSobreNombre"], this.Request["CClave"], Conversions.ToInteger(this.Request["NumEs"]));
                this.Session["Usuario_GARRETEC"] = garretec.NumUsuarioGARRETEC;
                this.Session["SobreNombre"] = garretec.SobreNombre;
                this.Session["NumEs"] = this.Request["NumEs"];
                this.LUsuario.Text = Conversions.ToString(this.Session["SobreNombre"]);
            }
            // A session with no numeric user number means nobody is signed in, so the request is
            // sent to the login page with session=1. Response.Redirect with a single argument ends
            // the response, so nothing below runs in that case.
            if (!Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(this.Session["Usuario_GARRETEC"])))
            {
                this.Response.Redirect("/garretec/garretec.aspx?session=1");
            }
            this.LUsuario.Text = Conversions.ToString(this.Session["SobreNombre"]);
            AccesoGarretec garretec2 = new AccesoGarretec();
            // Permiso is asked about the signed-in user and the permission number in the third
            // argument. 0 goes to the error page, -1 stores three messages in the session and
            // redirects to the main page with mensaje=1, and 1 lets the page continue. Any other
            // value matches no case and also continues.
            switch (garretec2.Permiso(Conversions.ToString(this.Application["Conexion"]), Conversions.ToInteger(this.Session["Usuario_GARRETEC"]), 0x4f))
            {
                case 0:
                    // The error URL is built by string concatenation: PaginaError, then the
                    // database and server names from Application, then the current error
                    // description with line breaks removed by QuitarCambioDeLinea.
                    this.Response.Redirect(Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(this.Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), this.Application["BD"]), ", Servidor: "), this.Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, ""))));
                    break;

                case -1:
                    this.Session["mensaje1"] = "Usuario no tiene Privilegios";
                    this.Session["mensaje2"] = "Privilegio Denegado: Reporte para Factura Menual";
                    this.Session["mensaje3"] = "Opcion: Facturacion Rapida";
                    this.Response.Redirect("/garretec/garretec.aspx?mensaje=1");
                    break;

                case 1:
                    break;
            }
            // This connection is only used on the first load. On a postback it is opened and closed
            // again unused.
            SqlConnection connection = null;
            SqlCommand command = new SqlCommand();
            SqlDataReader reader = null;
            string str = "";
            string connectionString = Conversions.ToString(this.Application["Conexion"]);
            try
            {
                // If the connection cannot be opened, the catch redirects to the same error page,
                // so the rest of Page_Load never sees a closed connection.
                connection = new SqlConnection(connectionString);
                connection.Open();
                command.Connection = connection;
            }
            catch (Exception exception)
            {
                ProjectData.SetProjectError(exception);
                this.Response.Redirect(Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(this.Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), this.Application["BD"]), ", Servidor: "), this.Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, ""))));
                ProjectData.ClearProjectError();
            }
            // The product list and the default range are filled only on the first request, so a
            // postback keeps the user's choices and the list held in view state.
            if (!this.Page.IsPostBack)
            {
                try
                {
                    // Only products of type 1 with a number above zero are listed. The reader
                    // itself is the data source, so DataBind must run before the finally block
                    // closes it.
                    str = "Select Producto, Descripcion From TProductos Where Tipo = 1 and Producto > 0 ";
                    command.CommandText = str;
                    reader = command.ExecuteReader();
                    this.CProducto.DataSource = reader;
                    this.CProducto.DataBind();
                }
                catch (Exception exception2)
                {
                    // A failed query or binding is swallowed here: the page still renders, and the
                    // product list keeps whatever items it already had.
                    ProjectData.SetProjectError(exception2);
                    ProjectData.ClearProjectError();
                }
                finally
                {
                    reader.Close();
                    connection.Close();
                }
                // Default start is the first day of the month two months back. Go back two months,
                // then add 1 minus today's day number. For example, on day 15 of month M the date
                // moves to day 15 of M-2, then 1-15 = -14 days gives day 1 of M-2.
                this.CFechaInicial.Text = Strings.FormatDateTime(DateAndTime.DateAdd(DateInterval.Day, (double)(1 - DateAndTime.Day(DateAndTime.Now)), DateAndTime.DateAdd(DateInterval.Month, -2.0, DateAndTime.Now)), DateFormat.ShortDate);
                // "0000" is read by the search methods as 00:00, so the default range starts at
                // midnight.
                this.CHoraInicial.Text = "0000";
                // Same arithmetic with one month back. On day 15 of month M this gives day 1 of
                // M-1, so the default range covers the whole of month M-2, up to midnight on its
                // last day plus one.
                this.CFechaFinal.Text = Strings.FormatDateTime(DateAndTime.DateAdd(DateInterval.Day, (double)(1 - DateAndTime.Day(DateAndTime.Now)), DateAndTime.DateAdd(DateInterval.Month, -1.0, DateAndTime.Now)), DateFormat.ShortDate);
                this.CHoraFinal.Text = "0000";
            }
            else
            {
                // On a postback the connection opened above is closed here, since only the first
                // load queries products.
                connection.Close();
            }
        }

        /// <summary>
        /// The order matters: the three searches fill the labels that the next line parses, and
        /// none of them return values.
        /// </summary>
        private void BtnBuscarMovimientos_Click(object sender, EventArgs e)
        {
            this.BuscarMovimientos();
            this.BuscarFacturas();
            this.BuscarTiposVenta();
            // Suggested amount = sales total - invoiced total - the 6/7/8 sale-type total. For
            // example, 1,000.00 - 600.00 - 150.00 gives 250.00. If a search failed, its label
            // still holds its earlier text, and that text is what gets parsed here.
            this.LSugerido.Text = Strings.FormatNumber(Conversions.ToDouble(this.LVentasTotal.Text) - Conversions.ToDouble(this.LFacturadoTotal.Text) - Conversions.ToDouble(this.LVentasTipoVenta.Text), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
        }

        /// <summary>
        /// Runs DameFacturaMensual2 for the selected product and range, and writes the invoiced
        /// figures into two labels.
        /// </summary>
        protected void BuscarFacturas()
        {
            SqlConnection connection = null;
            SqlCommand command = new SqlCommand();
            string newValue = "";
            string FechaFin = "";
            SqlDataReader reader = null;
            string Sql = "";
            string connectionString = Conversions.ToString(this.Application["Conexion"]);
            // The start time is read as in the other two searches, so all three cover one range.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraInicial.Text)), 4, false)))
            {
                // A four-digit time such as "0830" becomes "08:30". Any other length uses the
                // first character and the last two, so "830" becomes "8:30". The result is the
                // date text, a space and this time.
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 2) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            else
            {
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 1) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            // The end time is parsed with the same length rule as the start time.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraFinal.Text)), 4, false)))
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 2) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            else
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 1) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            try
            {
                connection = new SqlConnection(connectionString);
                connection.Open();
                command.Connection = connection;
            }
            catch (Exception exception)
            {
                ProjectData.SetProjectError(exception);
                // Opening the connection can fail; the catch redirects to the error page built
                // from Application settings, like Page_Load does.
                this.Response.Redirect(Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(this.Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), this.Application["BD"]), ", Servidor: "), this.Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, ""))));
                ProjectData.ClearProjectError();
            }
            try
            {
                // Set DateFormat dmy makes the server read the date strings as day/month/year for
                // this batch. The parameters are passed as text, so their meaning depends on that
                // setting.
                Sql = "Set DateFormat dmy Exec dbo.DameFacturaMensual2 @FechaInicial, @FechaFinal, @Producto";
                command.CommandText = Sql;
                command.Parameters.AddWithValue("@FechaInicial", newValue);
                command.Parameters.AddWithValue("@FechaFinal", FechaFin);
                // The product is passed as the selected item's value text. With no items in the
                // list, SelectedItem is null, and the exception is caught below.
                command.Parameters.AddWithValue("@Producto", this.CProducto.SelectedItem.Value.ToString());
                reader = command.ExecuteReader();
                // Only the first row is read. If the procedure returns no row, reading a column
                // throws, and the catch below handles it.
                reader.Read();
                this.LFacturadoContado.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Facturas Contado"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                this.LFacturadoTotal.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Facturas Contado"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
            }
            catch (Exception exception2)
            {
                ProjectData.SetProjectError(exception2);
                // The error text is shown in the Titulo label, and the invoiced labels keep their
                // previous values.
                this.Titulo.Text = Information.Err().Description;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The finally closes the connection whether or not the query succeeded.
                connection.Close();
            }
        }

        /// <summary>
        /// Runs DameFacturaMensual for the selected product and range, and fills the sales labels
        /// from the first row: total, cash sales, manual cash sales and their sum.
        /// </summary>
        protected void BuscarMovimientos()
        {
            SqlConnection connection = null;
            SqlCommand command = new SqlCommand();
            string newValue = "";
            string FechaFin = "";
            SqlDataReader reader = null;
            string Sql = "";
            string connectionString = Conversions.ToString(this.Application["Conexion"]);
            // The start and end strings are built with the same "HHMM" or "HMM" rule as in
            // BuscarFacturas.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraInicial.Text)), 4, false)))
            {
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 2) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            else
            {
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 1) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraFinal.Text)), 4, false)))
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 2) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            else
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 1) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            try
            {
                connection = new SqlConnection(connectionString);
                connection.Open();
                command.Connection = connection;
            }
            catch (Exception exception)
            {
                ProjectData.SetProjectError(exception);
                // A connection failure redirects to the error page.
                this.Response.Redirect(Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(this.Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), this.Application["BD"]), ", Servidor: "), this.Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, ""))));
                ProjectData.ClearProjectError();
            }
            try
            {
                // Same day/month/year setting and the same three text parameters as the other two
                // searches; only the procedure differs.
                Sql = "Set DateFormat dmy Exec dbo.DameFacturaMensual @FechaInicial, @FechaFinal, @Producto";
                command.CommandText = Sql;
                command.Parameters.AddWithValue("@FechaInicial", newValue);
                command.Parameters.AddWithValue("@FechaFinal", FechaFin);
                command.Parameters.AddWithValue("@Producto", this.CProducto.SelectedItem.Value.ToString());
                reader = command.ExecuteReader();
                reader.Read();
                this.LVentasTotal.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Ventas Total"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                this.LVentasContado.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Ventas Contado"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                // LVentasContado2 shows the same formatted cash-sales text a second time on the
                // page.
                this.LVentasContado2.Text = this.LVentasContado.Text;
                this.LManualContado.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Manual Contado"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                // The cash total adds the two raw column values before formatting, so it is not
                // built from the rounded label texts. For example, 100.004 + 50.004 gives 150.01,
                // while adding the shown 100.00 and 50.00 would give 150.00.
                this.LVentasContadoTotal.Text = Strings.FormatNumber(Operators.AddObject(reader["Ventas Contado"], reader["Manual Contado"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
            }
            catch (Exception exception2)
            {
                // Unlike the other two searches, a failure here leaves Titulo unchanged and the
                // error is dropped. LVentasTotal then keeps its old text, which the click handler
                // still parses.
                ProjectData.SetProjectError(exception2);
                ProjectData.ClearProjectError();
            }
            finally
            {
                connection.Close();
            }
        }

        /// <summary>
        /// Runs DameFacturaMensual3, which returns one row per sale type with TipoVenta and Monto.
        /// Three of the types are shown in their own labels and added into LVentasTipoVenta.
        /// </summary>
        protected void BuscarTiposVenta()
        {
            SqlConnection connection = null;
            SqlCommand command = new SqlCommand();
            string newValue = "";
            string FechaFin = "";
            SqlDataReader reader = null;
            string str = "";
            string connectionString = Conversions.ToString(this.Application["Conexion"]);
            double MontoTiposVenta = 0.0;
            // The start and end strings are built with the same length rule as in the other
            // searches, so all three cover the same range.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraInicial.Text)), 4, false)))
            {
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 2) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            else
            {
                newValue = this.CFechaInicial.Text + " " + Strings.Left(this.CHoraInicial.Text, 1) + ":" + Strings.Right(this.CHoraInicial.Text, 2);
            }
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(Strings.Len(RuntimeHelpers.GetObjectValue(this.CHoraFinal.Text)), 4, false)))
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 2) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            else
            {
                FechaFin = this.CFechaFinal.Text + " " + Strings.Left(this.CHoraFinal.Text, 1) + ":" + Strings.Right(this.CHoraFinal.Text, 2);
            }
            try
            {
                connection = new SqlConnection(connectionString);
                connection.Open();
                command.Connection = connection;
            }
            catch (Exception exception)
            {
                ProjectData.SetProjectError(exception);
                // A connection failure redirects to the error page, as in the other searches.
                this.Response.Redirect(Conversions.ToString(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(Operators.AddObject(this.Application["PaginaError"], "?back=-1&err=0&ref=Base Datos: "), this.Application["BD"]), ", Servidor: "), this.Application["Servidor"]), "&error="), encripta.QuitarCambioDeLinea(Information.Err().Description, ""))));
                ProjectData.ClearProjectError();
            }
            try
            {
                str = "Set DateFormat dmy Exec dbo.DameFacturaMensual3 @FechaInicial, @FechaFinal, @Producto";
                command.CommandText = str;
                command.Parameters.AddWithValue("@FechaInicial", newValue);
                command.Parameters.AddWithValue("@FechaFinal", FechaFin);
                command.Parameters.AddWithValue("@Producto", this.CProducto.SelectedItem.Value.ToString());
                reader = command.ExecuteReader();
                // The three labels are reset to $0.00 before reading, so a type missing from the
                // result shows zero and not a value left from an earlier search.
                this.LVentasJarreo.Text = "$0.00";
                this.LVentasAutoJarreo.Text = "$0.00";
                this.LVentasConsignacion.Text = "$0.00";
                while (reader.Read())
                {
                    object leftObject = RuntimeHelpers.GetObjectValue(reader["TipoVenta"]);
                    // TipoVenta is compared with "6", "7" and "8" using Visual Basic object
                    // comparison; rows of any other type change no label and are not added to the
                    // sum.
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(leftObject, "6", false)))
                    {
                        this.LVentasJarreo.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Monto"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                        // MontoTiposVenta adds up the amounts of types 6, 7 and 8 only. If a type
                        // repeats over several rows, its label shows the last row, but every row is
                        // added to the sum.
                        MontoTiposVenta = Conversions.ToDouble(Operators.AddObject(MontoTiposVenta, reader["Monto"]));
                    }
                    else if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(leftObject, "7", false)))
                    {
                        this.LVentasAutoJarreo.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Monto"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                        MontoTiposVenta = Conversions.ToDouble(Operators.AddObject(MontoTiposVenta, reader["Monto"]));
                    }
                    else if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(leftObject, "8", false)))
                    {
                        this.LVentasConsignacion.Text = Strings.FormatNumber(RuntimeHelpers.GetObjectValue(reader["Monto"]), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
                        MontoTiposVenta = Conversions.ToDouble(Operators.AddObject(MontoTiposVenta, reader["Monto"]));
                    }
                }
                // For example, rows (6, 100), (8, 50) and (9, 30) give 150.00 here. Type 9 is
                // skipped, and LVentasAutoJarreo stays at $0.00 because no type 7 row arrived.
                this.LVentasTipoVenta.Text = Strings.FormatNumber(MontoTiposVenta, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault);
            }
            catch (Exception exception2)
            {
                ProjectData.SetProjectError(exception2);
                // On failure Titulo shows the error. Labels set before the failure keep those
                // values, and LVentasTipoVenta keeps its earlier text.
                this.Titulo.Text = Information.Err().Description;
                ProjectData.ClearProjectError();
            }
            finally
            {
                connection.Close();
            }
        }

        /// <summary>
        /// Assigning a button through this property moves the click handler: it is removed from the
        /// previous button and added to the new one, so it is attached only once. The setter is
        /// synchronized.
        /// </summary>
        protected virtual Button BtnBuscarMovimientos
        {
            get
            {
                return this._BtnBuscarMovimientos;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler handler = new EventHandler(this.BtnBuscarMovimientos_Click);
                if (this._BtnBuscarMovimientos != null)
                {
                    this._BtnBuscarMovimientos.Click -= handler;
                }
                this._BtnBuscarMovimientos = value;
                if (this._BtnBuscarMovimientos != null)
                {
                    this._BtnBuscarMovimientos.Click += handler;
                }
            }
        }

        /// <summary>
        /// The text boxes and the product list below are read by all three searches. Their values
        /// are not checked in this code beyond the hour-length rule; the validators declared
        /// further down belong to the page markup.
        /// </summary>
        [field: AccessedThroughProperty("CFechaFinal")]
        protected virtual TextBox CFechaFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("CFechaInicial")]
        protected virtual TextBox CFechaInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("CHoraFinal")]
        protected virtual TextBox CHoraFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("CHoraInicial")]
        protected virtual TextBox CHoraInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("CProducto")]
        protected virtual DropDownList CProducto { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("forma")]
        protected virtual HtmlForm forma { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LFacturadoContado")]
        protected virtual Label LFacturadoContado { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LFacturadoTotal")]
        protected virtual Label LFacturadoTotal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LManualContado")]
        protected virtual Label LManualContado { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LSugerido")]
        protected virtual Label LSugerido { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LUsuario")]
        protected virtual Label LUsuario { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasAutoJarreo")]
        protected virtual Label LVentasAutoJarreo { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasConsignacion")]
        protected virtual Label LVentasConsignacion { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasContado")]
        protected virtual Label LVentasContado { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasContado2")]
        protected virtual Label LVentasContado2 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasContadoTotal")]
        protected virtual Label LVentasContadoTotal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasJarreo")]
        protected virtual Label LVentasJarreo { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasTipoVenta")]
        protected virtual Label LVentasTipoVenta { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("LVentasTotal")]
        protected virtual Label LVentasTotal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("REFechaFinal")]
        protected virtual CompareValidator REFechaFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("REFechaInicial")]
        protected virtual CompareValidator REFechaInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("REHoraFinal")]
        protected virtual RegularExpressionValidator REHoraFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("REHoraInicial")]
        protected virtual RegularExpressionValidator REHoraInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        /// <summary>
        /// Titulo doubles as the place where BuscarFacturas and BuscarTiposVenta show an error
        /// description.
        /// </summary>
        [field: AccessedThroughProperty("Titulo")]
        protected virtual Label Titulo { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("VFechaFinal")]
        protected virtual RequiredFieldValidator VFechaFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("VFechaInicial")]
        protected virtual RequiredFieldValidator VFechaInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("VHoraFinal")]
        protected virtual RequiredFieldValidator VHoraFinal { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        [field: AccessedThroughProperty("VHoraInicial")]
        protected virtual RequiredFieldValidator VHoraInicial { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

        // Properties
        protected ASP.global_asax ApplicationInstance
        {
            // Casts the running application object to the site's global class, so its members can
            // be used with their own type.
            get
            {
                return (ASP.global_asax) this.Context.ApplicationInstance;
            }
        }

        protected System.Web.Profile.DefaultProfile Profile
        {
            // Casts the request's profile to DefaultProfile; this page's code does not read it.
            get
            {
                return (System.Web.Profile.DefaultProfile) this.Context.Profile;
            }
        }
    }
}
