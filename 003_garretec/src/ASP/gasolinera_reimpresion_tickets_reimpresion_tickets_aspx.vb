' Serves the ticket reprint page on top of garretec.reimpresion_tickets. The constructor loads the
' shared string resource and dependency list once per type, and FrameworkInitialize builds the
' control tree from them. The tree runs from the page to Mensaje and forma, then to a search panel
' of date and time boxes, validators, filter buttons and two grids, plus a PanelPosCargas panel
' that starts hidden and holds its own grid. Three render delegates write the page, the form and
' the search panel, and each addresses its children by the index they were added at, so the build
' order and the render order must stay in step. While the head is rendered, the code reads the
' user's permission options through ADO COM objects and writes only the menu items those options
' grant, which is why the request runs in ASP compatibility mode.
Imports garretec
Namespace Global.ASP

''' <summary>
''' Page class for reimpresion_tickets.aspx, built on garretec.reimpresion_tickets. It builds the
''' control tree and renders the markup around it. It implements IHttpAsyncHandler so requests go
''' through the ASP compatibility path.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class gasolinera_reimpresion_tickets_reimpresion_tickets_aspx
    Inherits garretec.reimpresion_tickets
    Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Shared by every instance of this page type. The first constructor sets it after filling the
    ''' two fields below, so later requests skip reading the string resource and wrapping the
    ''' dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' The page's string resource. The render methods and the resource-based literals read slices
    ''' of it by offset and length, and FrameworkInitialize binds it to each new instance before the
    ''' tree is built.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the dependency paths, built once in the constructor and registered on each
    ''' instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Sets the page's app-relative path, fills the shared fields only on the first construction,
    ''' then applies the per-instance script timeout and ASP compatibility on every construction.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx"
        ' The guard makes the resource read and the dependency wrapping happen once per type. The
        ' flag is set only after both shared fields hold their values.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB array bounds are inclusive, so New String(7) has eight slots, 0 through 7. A new
            ' dependency needs a larger bound as well as a new assignment.
            Dim dependencies() As String = New String(7) {}
            ' A change to any listed file makes the runtime rebuild this page. The list covers the
            ' markup and code-behind of this page and of the impresora page, plus four .asp files
            ' under comunes.
            dependencies(0) = "~/gasolinera/impresoras/impresora.aspx.vb"
            dependencies(1) = "~/comunes/title.asp"
            dependencies(2) = "~/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx"
            dependencies(3) = "~/comunes/arriba.asp"
            dependencies(4) = "~/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx.vb"
            dependencies(5) = "~/comunes/session_garretec.asp"
            dependencies(6) = "~/gasolinera/impresoras/impresora.aspx"
            dependencies(7) = "~/comunes/menu_arriba.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds. 30,000,000 seconds is about 347 days, so in
        ' practice the script timeout does not stop the request.
        Me.Server.ScriptTimeout = 30000000
        ' ASP compatibility runs the request on a single-threaded apartment thread, which the ADO
        ' objects created with Server.CreateObject in __Render__control1 need. BeginProcessRequest
        ' below takes the matching compatibility path.
        Me.AspCompatMode = True
    End Sub

    ''' <summary>
    ''' False turns off automatic wiring of Page_Load-style methods by name, so page event handlers
    ''' must be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the MsgBox.MsgBox control, stores it in the inherited Mensaje field and gives it its
    ''' ID. __BuildControlTree adds it as child 0 of the page.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlMensaje() As MsgBox.MsgBox
        Dim __ctrl As MsgBox.MsgBox
        __ctrl = New MsgBox.MsgBox()
        Mensaje = __ctrl
        ' The skin is applied before ID and the other properties, so any value assigned after this
        ' line overrides the theme's stylesheet skin. Every builder below that calls
        ' ApplyStyleSheetSkin follows the same order.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Mensaje"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the title label stored in Titulo. It becomes child 0 of the form and is written
    ''' centred in the first table row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlTitulo() As System.Web.UI.WebControls.Label
        Dim __ctrl As System.Web.UI.WebControls.Label
        __ctrl = New System.Web.UI.WebControls.Label()
        Titulo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Titulo"
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' When a Label receives a single parsed literal, that literal becomes its Text, so the
        ' visible title comes from this line.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("ReImpresion de Tickets"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden text box. With Visible False on the server it emits no HTML, so the browser never
    ''' posts a value for it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCNumEs() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CNumEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumEs"
        __ctrl.Visible = False
        ' Columns 1 only sets the width of the box if it is ever made visible; it does not limit
        ' the length of the value.
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Built like CNumEs and hidden the same way. The four hidden boxes become children 1 to 4 of
    ''' the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCNumMov() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CNumMov = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumMov"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same hidden one-column box as CNumEs. Columns and Visible are set in the other order, which
    ''' gives the same result.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCNumDespachador() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CNumDespachador = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumDespachador"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Last hidden box, child 4 of the form. __Renderforma renders children 1 to 4 back to back,
    ''' and they write nothing while hidden.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCNumPosCarga() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CNumPosCarga = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumPosCarga"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Label in the search panel, child 0 of PanelBusqueda. It is written right after the
    ''' "Usuario:" text in the panel's header row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlLUsuario() As System.Web.UI.WebControls.Label
        Dim __ctrl As System.Web.UI.WebControls.Label
        __ctrl = New System.Web.UI.WebControls.Label()
        LUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LUsuario"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Start date box. MaxLength 10 fits a date written like the validators' 01-01-2003, and
    ''' Columns 8 keeps the box narrow.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCFechaInicial() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFechaInicial"
        __ctrl.Columns = 8
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    ''' <summary>
    ''' Start time box. MaxLength 4 matches the four-digit hhmm form that REHoraInicial checks, for
    ''' example 0930.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCHoraInicial() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CHoraInicial"
        __ctrl.Columns = 1
        __ctrl.MaxLength = 4
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required check on the start date. The compare validator below passes an empty box, so
    ''' without this one an empty start date would be accepted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlVFechaInicial() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator()
        VFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFechaInicial"
        __ctrl.ControlToValidate = "CFechaInicial"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Accepts the start date only if it converts to a Date and is later than 01-01-2003. With
    ''' GreaterThan, 01-01-2003 itself fails, and so does a value that does not convert to a date;
    ''' both show the dd-mm-aa message.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlREFechaInicial() As System.Web.UI.WebControls.CompareValidator
        Dim __ctrl As System.Web.UI.WebControls.CompareValidator
        __ctrl = New System.Web.UI.WebControls.CompareValidator()
        REFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REFechaInicial"
        __ctrl.ControlToValidate = "CFechaInicial"
        __ctrl.ErrorMessage = "dd-mm-aa"
        ' With Type Date, the box's text and ValueToCompare are both converted under the current
        ' culture's date format before they are compared.
        __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Operator = System.Web.UI.WebControls.ValidationCompareOperator.GreaterThan
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required check on the start time. The regular expression validator that follows skips empty
    ''' input, so this is the only check that rejects an empty time.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlVHoraInicial() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator()
        VHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VHoraInicial"
        __ctrl.ControlToValidate = "CHoraInicial"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Checks that the start time is four digits in hhmm form. The ErrorMessage "hhmm" is the text
    ''' shown next to the box.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlREHoraInicial() As System.Web.UI.WebControls.RegularExpressionValidator
        Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator
        __ctrl = New System.Web.UI.WebControls.RegularExpressionValidator()
        REHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REHoraInicial"
        __ctrl.ControlToValidate = "CHoraInicial"
        __ctrl.ErrorMessage = "hhmm"
        ' The first group allows hours 00 to 23 and the second allows minutes 00 to 59. The
        ' validator must match the whole value, so 0930 and 2359 pass, while 2400, 0960, 930 and
        ' 09:30 fail.
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Preset-range button labelled "Ultima Media Hora", 150 pixels wide. It is child 7 of the
    ''' search panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnMediaHora() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnMediaHora = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnMediaHora"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(150.0R, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.Text = "Ultima Media Hora"
        ' Without this the four required validators would stop the postback whenever the date and
        ' time boxes are empty or badly formed. The preset buttons therefore post back whatever
        ' the boxes hold.
        __ctrl.CausesValidation = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Second preset-range button, child 8 of the search panel. Like BtnMediaHora it skips
    ''' validation.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtn5Minutos() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        Btn5Minutos = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Btn5Minutos"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(150.0R, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.Text = "Ultimos 5 Minutos"
        __ctrl.CausesValidation = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' End date box, built like CFechaInicial and checked by VFechaFinal and REFechaFinal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCFechaFinal() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFechaFinal"
        __ctrl.Columns = 8
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    ''' <summary>
    ''' End time box. MaxLength 4 matches the hhmm pattern of REHoraFinal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCHoraFinal() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CHoraFinal"
        __ctrl.Columns = 1
        __ctrl.MaxLength = 4
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required check on the end date. It is needed for the same reason as VFechaInicial: the
    ''' compare validator passes empty input.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlVFechaFinal() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator()
        VFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFechaFinal"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same rule as the start date: the end date must convert to a Date later than 01-01-2003.
    ''' Nothing here checks the end date against the start date.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlREFechaFinal() As System.Web.UI.WebControls.CompareValidator
        Dim __ctrl As System.Web.UI.WebControls.CompareValidator
        __ctrl = New System.Web.UI.WebControls.CompareValidator()
        REFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REFechaFinal"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.ErrorMessage = "dd-mm-aa"
        __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Operator = System.Web.UI.WebControls.ValidationCompareOperator.GreaterThan
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required check on the end time. The regex validator below skips empty values.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlVHoraFinal() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator()
        VHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VHoraFinal"
        __ctrl.ControlToValidate = "CHoraFinal"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same hhmm rule as REHoraFinal's start-side twin. For example, 1745 passes and 1760 fails
    ''' because 60 is not a valid minute.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlREHoraFinal() As System.Web.UI.WebControls.RegularExpressionValidator
        Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator
        __ctrl = New System.Web.UI.WebControls.RegularExpressionValidator()
        REHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REHoraFinal"
        __ctrl.ControlToValidate = "CHoraFinal"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    ''' <summary>
    ''' An HTML checkbox rather than a web control, so no skin is applied. It starts checked, and
    ''' its onclick calls the script function ver with 'T1' and 1. It sits directly under the page
    ''' and form, so it posts under the name ChkMismaImpresora, the key that __RenderPanelBusqueda
    ''' reads from Request.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlChkMismaImpresora() As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputCheckBox
        __ctrl = New System.Web.UI.HtmlControls.HtmlInputCheckBox()
        ChkMismaImpresora = __ctrl
        __ctrl.ID = "ChkMismaImpresora"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onclick", "ver('T1',1);")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "checkbox")
        __ctrl.Checked = True
        __ctrl.Name = "ChkMismaImpresora"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Radio button list, child 16 of the search panel. It is written inside the table row whose
    ''' display style depends on the checkbox. No items are added to it here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCImpresora() As System.Web.UI.WebControls.RadioButtonList
        Dim __ctrl As System.Web.UI.WebControls.RadioButtonList
        __ctrl = New System.Web.UI.WebControls.RadioButtonList()
        CImpresora = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CImpresora"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Filter button "Todas", 200 pixels wide. It keeps CausesValidation at its default of True, so
    ''' the four date and time fields must all pass their validators before its postback is
    ''' processed as valid.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnTodas() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnTodas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnTodas"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(200.0R, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.Text = "Todas"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Filter button for print errors, child 18 of the search panel. It validates like BtnTodas.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnErroresImp() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnErroresImp = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnErroresImp"
        __ctrl.Text = "Solo Errores de Impresion"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(200.0R, System.Web.UI.WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Filter button "Por Posicion de Carga", child 19 of the search panel. It validates like
    ''' BtnTodas.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnPosicionCarga() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnPosicionCarga = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnPosicionCarga"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(200.0R, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.Text = "Por Posicion de Carga"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Filter button for company sales, child 20 of the search panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnVentasEmpresa() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnVentasEmpresa = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnVentasEmpresa"
        __ctrl.Text = "Solo Ventas Empresas"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(200.0R, System.Web.UI.WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Filter button for product sales, child 21 of the search panel. It is the only button in the
    ''' third button row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnVentasProductos() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnVentasProductos = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnVentasProductos"
        __ctrl.Text = "Solo Ventas Productos"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(200.0R, System.Web.UI.WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Item style for DatosTickets: data cells do not wrap.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control2(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Header style for DatosTickets: white bold Verdana, centred and unwrapped. RGB 0,0,153 is the
    ''' same colour as the #000099 used in the table headers written by hand in the renderers.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control3(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control6(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' First DatosTickets column, a link labelled "Imp". CommandName Delete makes the DataGrid
    ''' raise DeleteCommand after ItemCommand, so clicks on "Imp" arrive through the grid's delete
    ''' event.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control5() As System.Web.UI.WebControls.ButtonColumn
        Dim __ctrl As System.Web.UI.WebControls.ButtonColumn
        __ctrl = New System.Web.UI.WebControls.ButtonColumn()
        __ctrl.Text = "Imp"
        __ctrl.CommandName = "Delete"
        Me.__BuildControl__control6(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control8(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Bound column for the NumEs field, centred. It is the second column, index 1.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control7() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumEs"
        __ctrl.HeaderText = "NumEs"
        Me.__BuildControl__control8(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control10(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Bound column for NumMov, the third column, index 2.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control9() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumMov"
        __ctrl.HeaderText = "NumMov"
        Me.__BuildControl__control10(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control12(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Bound column for NumPosCarga with the short header "Pos", index 3.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control11() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumPosCarga"
        __ctrl.HeaderText = "Pos"
        Me.__BuildControl__control12(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control14(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control13() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        ' The format applies only to values the runtime treats as numbers; string values are shown
        ' unchanged.
        __ctrl.DataField = "Volumen"
        __ctrl.HeaderText = "Volumen"
        ' {0:n} uses the current culture's number format with group separators and two decimals.
        ' For example, 1234.5 shows as 1,234.50 where commas group thousands.
        __ctrl.DataFormatString = "{0:n}"
        Me.__BuildControl__control14(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Monto cells are bold as well as centred.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control16(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control15() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "Monto"
        __ctrl.HeaderText = "Monto"
        ' {0:c} uses the current culture's currency format. For example, 1234.5 becomes $1,234.50
        ' under a culture whose currency symbol is $.
        __ctrl.DataFormatString = "{0:c}"
        Me.__BuildControl__control16(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control18(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Bound column for EdoImp with the header "Edo Imp", index 6.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control17() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "EdoImp"
        __ctrl.HeaderText = "Edo Imp"
        Me.__BuildControl__control18(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control20(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Bound column for Fecha. It has no format string, so the value appears in its default text
    ''' form under the current culture.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control19() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "Fecha"
        __ctrl.HeaderText = "Fecha"
        Me.__BuildControl__control20(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden bound column for NumImpresora with no header. It is the ninth column, index 8, and
    ''' remains in the Columns collection even though it is not rendered.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control21() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.Visible = False
        __ctrl.DataField = "NumImpresora"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fixes the column order: 0 Imp button, 1 NumEs, 2 NumMov, 3 NumPosCarga, 4 Volumen, 5 Monto,
    ''' 6 EdoImp, 7 Fecha, 8 hidden NumImpresora. Code that reads a row's cells by position depends
    ''' on this order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control4(ByVal __ctrl As System.Web.UI.WebControls.DataGridColumnCollection)
        __ctrl.Add(Me.__BuildControl__control5())
        __ctrl.Add(Me.__BuildControl__control7())
        __ctrl.Add(Me.__BuildControl__control9())
        __ctrl.Add(Me.__BuildControl__control11())
        __ctrl.Add(Me.__BuildControl__control13())
        __ctrl.Add(Me.__BuildControl__control15())
        __ctrl.Add(Me.__BuildControl__control17())
        __ctrl.Add(Me.__BuildControl__control19())
        __ctrl.Add(Me.__BuildControl__control21())
    End Sub

    ''' <summary>
    ''' Numbered page links instead of the default previous and next links.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control22(ByVal __ctrl As System.Web.UI.WebControls.DataGridPagerStyle)
        __ctrl.Mode = System.Web.UI.WebControls.PagerMode.NumericPages
    End Sub

    ''' <summary>
    ''' DatosTickets, child 22 of the search panel. Paging is on and custom paging is off, so the
    ''' grid slices the full bound data into pages itself. Binding with a CurrentPageIndex at or
    ''' beyond the page count raises an error.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlDatosTickets() As System.Web.UI.WebControls.DataGrid
        Dim __ctrl As System.Web.UI.WebControls.DataGrid
        __ctrl = New System.Web.UI.WebControls.DataGrid()
        DatosTickets = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DatosTickets"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(95.0R, System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.XSmall
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.AllowPaging = True
        ' With AutoGenerateColumns False, only the nine columns added in __BuildControl__control4
        ' appear. A new field in the data source stays invisible until a column is added for it.
        __ctrl.AutoGenerateColumns = False
        ' ShowFooter adds a footer row under the data rows, even when no column sets footer text.
        __ctrl.ShowFooter = True
        Me.__BuildControl__control2(__ctrl.ItemStyle)
        Me.__BuildControl__control3(__ctrl.HeaderStyle)
        Me.__BuildControl__control4(__ctrl.Columns)
        Me.__BuildControl__control22(__ctrl.PagerStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Item style for ColaImpresion: data cells do not wrap, as in DatosTickets.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control23(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Header style for ColaImpresion, the same as the DatosTickets header.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control24(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control27(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' ColaImpresion's first column, NumEs, index 0.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control26() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumEs"
        __ctrl.HeaderText = "NumEs"
        Me.__BuildControl__control27(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control29(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' ColaImpresion's second column, NumMov, index 1.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control28() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumMov"
        __ctrl.HeaderText = "NumMov"
        Me.__BuildControl__control29(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control31(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Unlike DatosTickets, this grid shows NumImpresora as a visible column headed "Impresora",
    ''' index 2.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control30() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumImpresora"
        __ctrl.HeaderText = "Impresora"
        Me.__BuildControl__control31(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control33(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Monto in the current culture's currency format, bold, index 3.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control32() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "Monto"
        __ctrl.HeaderText = "Monto"
        __ctrl.DataFormatString = "{0:c}"
        Me.__BuildControl__control33(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' ColaImpresion has four columns: NumEs, NumMov, NumImpresora, Monto. It has no button column.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control25(ByVal __ctrl As System.Web.UI.WebControls.DataGridColumnCollection)
        __ctrl.Add(Me.__BuildControl__control26())
        __ctrl.Add(Me.__BuildControl__control28())
        __ctrl.Add(Me.__BuildControl__control30())
        __ctrl.Add(Me.__BuildControl__control32())
    End Sub

    ''' <summary>
    ''' ColaImpresion, child 23 of the search panel. With AllowCustomPaging the grid does not slice
    ''' the data: the binding code must supply only the current page's rows and set
    ''' VirtualItemCount. For example, 95 rows at the default page size of 10 give 10 pages.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlColaImpresion() As System.Web.UI.WebControls.DataGrid
        Dim __ctrl As System.Web.UI.WebControls.DataGrid
        __ctrl = New System.Web.UI.WebControls.DataGrid()
        ColaImpresion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ColaImpresion"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(95.0R, System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.XSmall
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.AllowPaging = True
        __ctrl.AutoGenerateColumns = False
        __ctrl.ShowFooter = True
        ' No pager style is set for this grid, so its pager uses the default previous and next
        ' links.
        __ctrl.AllowCustomPaging = True
        Me.__BuildControl__control23(__ctrl.ItemStyle)
        Me.__BuildControl__control24(__ctrl.HeaderStyle)
        Me.__BuildControl__control25(__ctrl.Columns)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the search panel and its 24 children, indices 0 to 23, in the order
    ''' __RenderPanelBusqueda expects. Inserting, removing or moving an AddParsedSubObject call
    ''' shifts every later index the renderer uses.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlPanelBusqueda() As System.Web.UI.WebControls.Panel
        Dim __ctrl As System.Web.UI.WebControls.Panel
        __ctrl = New System.Web.UI.WebControls.Panel()
        PanelBusqueda = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "PanelBusqueda"
        Dim usuario As System.Web.UI.WebControls.Label = Me.__BuildControlLUsuario()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(usuario)
        __parser.AddParsedSubObject(Me.__BuildControlCFechaInicial())
        __parser.AddParsedSubObject(Me.__BuildControlCHoraInicial())
        __parser.AddParsedSubObject(Me.__BuildControlVFechaInicial())
        __parser.AddParsedSubObject(Me.__BuildControlREFechaInicial())
        __parser.AddParsedSubObject(Me.__BuildControlVHoraInicial())
        __parser.AddParsedSubObject(Me.__BuildControlREHoraInicial())
        __parser.AddParsedSubObject(Me.__BuildControlBtnMediaHora())
        __parser.AddParsedSubObject(Me.__BuildControlBtn5Minutos())
        __parser.AddParsedSubObject(Me.__BuildControlCFechaFinal())
        __parser.AddParsedSubObject(Me.__BuildControlCHoraFinal())
        __parser.AddParsedSubObject(Me.__BuildControlVFechaFinal())
        __parser.AddParsedSubObject(Me.__BuildControlREFechaFinal())
        __parser.AddParsedSubObject(Me.__BuildControlVHoraFinal())
        __parser.AddParsedSubObject(Me.__BuildControlREHoraFinal())
        __parser.AddParsedSubObject(Me.__BuildControlChkMismaImpresora())
        __parser.AddParsedSubObject(Me.__BuildControlCImpresora())
        __parser.AddParsedSubObject(Me.__BuildControlBtnTodas())
        __parser.AddParsedSubObject(Me.__BuildControlBtnErroresImp())
        __parser.AddParsedSubObject(Me.__BuildControlBtnPosicionCarga())
        __parser.AddParsedSubObject(Me.__BuildControlBtnVentasEmpresa())
        __parser.AddParsedSubObject(Me.__BuildControlBtnVentasProductos())
        __parser.AddParsedSubObject(Me.__BuildControlDatosTickets())
        __parser.AddParsedSubObject(Me.__BuildControlColaImpresion())
        ' With a render delegate set, the panel does not render its children on its own.
        ' __RenderPanelBusqueda writes the surrounding table and calls each child by index, so no
        ' literal controls are added here.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderPanelBusqueda))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the search table around the panel's children. It renders each child by its index and
    ''' fills the gaps with literal HTML and slices of the page's string resource.
    ''' </summary>
    Private Sub __RenderPanelBusqueda(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & StrDup(7, vbTab) & "<TABLE class=""TablaSecAzul"" cellSpacing=""0"" align=""center"">" &
            vbCrLf & StrDup(8, vbTab) & "<TR bgColor=""#000099"">" &
            vbCrLf & StrDup(9, vbTab) & "<TD>Busqueda de Notas</TD>" &
            vbCrLf & StrDup(9, vbTab) & "<TD width=""20%"">Usuario:" &
            vbCrLf & StrDup(10, vbTab))
        ' Child 0, the LUsuario label.
        parameterContainer.Controls(0).RenderControl(__w)
        ' Writes the slice of the string resource at this offset and length, bound in
        ' FrameworkInitialize. The offsets must match that resource, or the wrong text is written.
        Me.WriteUTF8ResourceString(__w, 9919, 601, True)
        ' Children 1 and 2, the start date and start time boxes, separated by a non-breaking
        ' space.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("&nbsp;" & vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD height=""24"">" & vbCrLf & StrDup(13, vbTab))
        ' Children 3 to 6: the start date's required and compare validators, then the start time's
        ' required and regex validators.
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD height=""24"">" & vbCrLf & StrDup(13, vbTab))
        ' Children 7 and 8, the two preset-range buttons, in one cell.
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write("&nbsp;" & vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" &
            vbCrLf & StrDup(11, vbTab) & "<TR>" &
            vbCrLf & StrDup(12, vbTab) & "<TD height=""24""><STRONG><FONT color=""#000099"">Fecha Final</FONT></STRONG></TD>" &
            vbCrLf & StrDup(12, vbTab) & "<TD height=""24"">" &
            vbCrLf & StrDup(13, vbTab))
        ' Children 9 and 10, the end date and end time boxes, under the "Fecha Final" heading.
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write("&nbsp;" & vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(10).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD height=""24"">" & vbCrLf & StrDup(13, vbTab))
        ' Children 11 to 14, the end-side validators, in the same order as on the start side.
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(12).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(13).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(13, vbTab))
        parameterContainer.Controls(14).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 10520, 548, True)
        ' Child 15, the ChkMismaImpresora checkbox, followed by its caption and a hidden
        ' PrimeraVez input with value 1.
        parameterContainer.Controls(15).RenderControl(__w)
        ' PrimeraVez is written on every render, so any postback of this form carries it. It is
        ' absent only on a request that did not come from this form.
        __w.Write("La " & vbCrLf & StrDup(16, vbTab) & "misma de la Venta <INPUT type=""hidden"" value=""1"" name=""PrimeraVez""></TD>" &
            vbCrLf & StrDup(14, vbTab) & "</TR>" &
            vbCrLf & StrDup(14, vbTab) & "<TR class=""Oculto""  style=""display:")
        ' Shows the printer row only on a postback where the checkbox was cleared. Browsers do not
        ' post an unchecked box, and a missing Request value is Nothing, which VB treats as equal
        ' to the empty string. On first load PrimeraVez is empty, so the row is hidden; on a
        ' postback with the box checked the box posts a value, so the row is hidden; on a postback
        ' with it cleared the row is shown.
        If Request("ChkMismaImpresora") = "" And Not (Request("PrimeraVez") = "") Then
            Response.Write("inline")
        Else
            Response.Write("none")
        End If
        __w.Write(""">" & vbCrLf & StrDup(15, vbTab) & "<TD vAlign=""top"">&nbsp;&nbsp;" & vbCrLf & StrDup(16, vbTab))
        ' Child 16, the CImpresora radio list, inside the row whose display was just chosen.
        parameterContainer.Controls(16).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" &
            vbCrLf & StrDup(13, vbTab) & "</TABLE>" &
            vbCrLf & StrDup(12, vbTab) & "</TD>" &
            vbCrLf & StrDup(12, vbTab) & "<TD></TD>" &
            vbCrLf & StrDup(12, vbTab) & "<TD vAlign=""top"" align=""middle"" colSpan=""2"">" &
            vbCrLf & StrDup(13, vbTab) & "<TABLE>" &
            vbCrLf & StrDup(14, vbTab) & "<TR>" &
            vbCrLf & StrDup(15, vbTab) & "<TD>" &
            vbCrLf & StrDup(16, vbTab))
        ' Children 17 and 18, BtnTodas and BtnErroresImp, share the first button row.
        parameterContainer.Controls(17).RenderControl(__w)
        __w.Write("&nbsp;</td>" & vbCrLf & StrDup(16, vbTab) & "<td>" & vbCrLf & "                                                                    ")
        parameterContainer.Controls(18).RenderControl(__w)
        __w.Write(vbCrLf & "                                                            </td>" &
            vbCrLf & StrDup(14, vbTab) & "</TR>" &
            vbCrLf & StrDup(14, vbTab) & "<TR>" &
            vbCrLf & StrDup(15, vbTab) & "<TD>" &
            vbCrLf & StrDup(16, vbTab))
        ' Children 19 and 20, BtnPosicionCarga and BtnVentasEmpresa, share the second button row.
        parameterContainer.Controls(19).RenderControl(__w)
        __w.Write("&nbsp;" & vbCrLf & StrDup(16, vbTab) & "</TD><td>" & vbCrLf & "                                                                ")
        parameterContainer.Controls(20).RenderControl(__w)
        __w.Write(vbCrLf & "                                                            </td>" &
            vbCrLf & StrDup(14, vbTab) & "</TR>" &
            vbCrLf & StrDup(14, vbTab) & "<TR>" &
            vbCrLf & StrDup(15, vbTab) & "<TD>" &
            vbCrLf & StrDup(16, vbTab) & "&nbsp;" &
            vbCrLf & StrDup(16, vbTab) & "</TD><td>" &
            vbCrLf & "                                                                ")
        ' Child 21, BtnVentasProductos, alone in the third row. Children 22 and 23, the
        ' DatosTickets and ColaImpresion grids, follow, each after a resource slice.
        parameterContainer.Controls(21).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 11068, 451, True)
        parameterContainer.Controls(22).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 11519, 294, True)
        parameterContainer.Controls(23).RenderControl(__w)
        ' Closes, in reverse, the nested tables and cells opened earlier, so the tab depth falls
        ' back to 6.
        __w.Write("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" &
            vbCrLf & StrDup(10, vbTab) & "</TABLE>" &
            vbCrLf & StrDup(9, vbTab) & "</TD>" &
            vbCrLf & StrDup(8, vbTab) & "</TR>" &
            vbCrLf & StrDup(7, vbTab) & "</TABLE>" &
            vbCrLf & StrDup(6, vbTab))
    End Sub

    ''' <summary>
    ''' Search box in PanelPosCargas. Columns 60 makes it wider than the 30 characters MaxLength
    ''' allows.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlCBusqueda3() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox()
        CBusqueda3 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CBusqueda3"
        __ctrl.Columns = 60
        __ctrl.MaxLength = 30
        Return __ctrl
    End Function

    ''' <summary>
    ''' Search button in PanelPosCargas, added directly after CBusqueda3 and separated from it by a
    ''' literal cell break.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnBuscarPosicion() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnBuscarPosicion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnBuscarPosicion"
        __ctrl.Text = "Buscar Posicion de Carga"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Header style for DatosPosCarga, with the same colours and font as the other two grids.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control34(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
    End Sub

    ''' <summary>
    ''' DatosPosCarga's header widths are 15%, 15%, 55% and 15%, which add up to the full grid
    ''' width.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control37(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Width = New System.Web.UI.WebControls.Unit(15.0R, System.Web.UI.WebControls.UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control38(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' First DatosPosCarga column, NumPosCarga, headed "Posicion de Carga".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control36() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumPosCarga"
        __ctrl.HeaderText = "Posicion de Carga"
        Me.__BuildControl__control37(__ctrl.HeaderStyle)
        Me.__BuildControl__control38(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control40(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Width = New System.Web.UI.WebControls.Unit(15.0R, System.Web.UI.WebControls.UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control41(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Second column, NumEs, headed "Num Es.".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control39() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "NumEs"
        __ctrl.HeaderText = "Num Es."
        Me.__BuildControl__control40(__ctrl.HeaderStyle)
        Me.__BuildControl__control41(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control43(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Width = New System.Web.UI.WebControls.Unit(55.0R, System.Web.UI.WebControls.UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control44(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Third column, Descripcion, bold and given the widest share at 55%.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control42() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn()
        __ctrl.DataField = "Descripcion"
        __ctrl.HeaderText = "Descripcion"
        Me.__BuildControl__control43(__ctrl.HeaderStyle)
        Me.__BuildControl__control44(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control46(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Width = New System.Web.UI.WebControls.Unit(15.0R, System.Web.UI.WebControls.UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control47(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Fourth column, a push button "Elegir" under the header "Aceptar". CommandName Edit makes the
    ''' DataGrid raise EditCommand for the clicked row after ItemCommand.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControl__control45() As System.Web.UI.WebControls.ButtonColumn
        Dim __ctrl As System.Web.UI.WebControls.ButtonColumn
        __ctrl = New System.Web.UI.WebControls.ButtonColumn()
        __ctrl.Text = "Elegir"
        __ctrl.ButtonType = System.Web.UI.WebControls.ButtonColumnType.PushButton
        __ctrl.HeaderText = "Aceptar"
        __ctrl.CommandName = "Edit"
        Me.__BuildControl__control46(__ctrl.HeaderStyle)
        Me.__BuildControl__control47(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Column order for DatosPosCarga: NumPosCarga, NumEs, Descripcion, Elegir button.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control35(ByVal __ctrl As System.Web.UI.WebControls.DataGridColumnCollection)
        __ctrl.Add(Me.__BuildControl__control36())
        __ctrl.Add(Me.__BuildControl__control39())
        __ctrl.Add(Me.__BuildControl__control42())
        __ctrl.Add(Me.__BuildControl__control45())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControl__control48(ByVal __ctrl As System.Web.UI.WebControls.DataGridPagerStyle)
        __ctrl.Mode = System.Web.UI.WebControls.PagerMode.NumericPages
    End Sub

    ''' <summary>
    ''' DatosPosCarga grid with built-in paging and numbered page links. It sets no item style, so
    ''' its cells keep the default wrapping, unlike the other two grids.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlDatosPosCarga() As System.Web.UI.WebControls.DataGrid
        Dim __ctrl As System.Web.UI.WebControls.DataGrid
        __ctrl = New System.Web.UI.WebControls.DataGrid()
        DatosPosCarga = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DatosPosCarga"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(95.0R, System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.XSmall
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.AllowPaging = True
        __ctrl.AutoGenerateColumns = False
        __ctrl.ShowFooter = True
        Me.__BuildControl__control34(__ctrl.HeaderStyle)
        Me.__BuildControl__control35(__ctrl.Columns)
        Me.__BuildControl__control48(__ctrl.PagerStyle)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlBtnRegresar2() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button()
        BtnRegresar2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnRegresar2"
        __ctrl.Text = "Regresar"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Starts with Visible False, so nothing inside renders until something sets Visible to True.
    ''' It has no render delegate, so its literals and controls render in the order added, and the
    ''' literals carry the table markup that opens before CBusqueda3 and closes after BtnRegresar2.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlPanelPosCargas() As System.Web.UI.WebControls.Panel
        Dim __ctrl As System.Web.UI.WebControls.Panel
        __ctrl = New System.Web.UI.WebControls.Panel()
        PanelPosCargas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "PanelPosCargas"
        __ctrl.Visible = False
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        ' A literal whose text is the string resource slice at this offset and length. It needs
        ' the resource pointer that FrameworkInitialize sets before building the tree.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11813, 460, False))
        __parser.AddParsedSubObject(Me.__BuildControlCBusqueda3())
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD height=""60"">" & vbCrLf & StrDup(16, vbTab)))
        __parser.AddParsedSubObject(Me.__BuildControlBtnBuscarPosicion())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12273, 269, True))
        __parser.AddParsedSubObject(Me.__BuildControlDatosPosCarga())
        ' Closes the grid's cell and row, then opens the row and centred cell that hold
        ' BtnRegresar2.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" &
            vbCrLf & StrDup(8, vbTab) & "<TR>" &
            vbCrLf & StrDup(9, vbTab) & "<TD align=""middle"">" &
            vbCrLf & StrDup(10, vbTab)))
        __parser.AddParsedSubObject(Me.__BuildControlBtnRegresar2())
        ' Closes the return button's row and the panel's table.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" &
            vbCrLf & StrDup(7, vbTab) & "</TABLE>" &
            vbCrLf & StrDup(6, vbTab)))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the form with seven children in the order __Renderforma indexes them: 0 Titulo, 1 to
    ''' 4 the hidden boxes, 5 PanelBusqueda, 6 PanelPosCargas. The onsubmit attribute calls subm,
    ''' which __Render__control1 writes into the head.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Function __BuildControlforma() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm
        __ctrl = New System.Web.UI.HtmlControls.HtmlForm()
        forma = __ctrl
        __ctrl.ID = "forma"
        __ctrl.Name = "forma"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onsubmit", "subm();")
        Dim titulo As System.Web.UI.WebControls.Label = Me.__BuildControlTitulo()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(titulo)
        __parser.AddParsedSubObject(Me.__BuildControlCNumEs())
        __parser.AddParsedSubObject(Me.__BuildControlCNumMov())
        __parser.AddParsedSubObject(Me.__BuildControlCNumDespachador())
        __parser.AddParsedSubObject(Me.__BuildControlCNumPosCarga())
        __parser.AddParsedSubObject(Me.__BuildControlPanelBusqueda())
        __parser.AddParsedSubObject(Me.__BuildControlPanelPosCargas())
        ' The form's own child rendering is replaced by __Renderforma, so the layout table is
        ' written there and not by literals.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Renderforma))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes three hidden inputs that echo request values, a script block written only for
    ''' sessions without a positive user value, and the main layout table around the form's
    ''' children.
    ''' </summary>
    Private Sub __Renderforma(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & StrDup(3, vbTab))
        __w.Write("<input type=""hidden"" name=""CSobreNombre"" value=""")
        ' HtmlAttributeEncode escapes quotes and ampersands, so a posted value that contains a
        ' double quote stays inside the value attribute.
        __w.Write(System.Web.HttpUtility.HtmlAttributeEncode(Request("CSobreNombre")))
        __w.Write("""> " & vbCrLf & "<input type=""hidden"" name=""CClave"" value=""")
        __w.Write(System.Web.HttpUtility.HtmlAttributeEncode(Request("CClave")))
        __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""NumEs"" value=""")
        __w.Write(System.Web.HttpUtility.HtmlAttributeEncode(Request("NumEs")))
        __w.Write(""">" & vbCrLf)
        ' Late-bound comparison: a missing session value is Nothing, which VB compares as 0. The
        ' branch therefore runs when no user is stored, as well as for zero or negative values.
        If Session("Usuario_GARRETEC") <= 0 Then
            ' Writes a resource slice, then the session's Action value, then the closing part of
            ' the script block, ending with the closing script tag.
            Me.WriteUTF8ResourceString(__w, 12542, 707, True)
            __w.Write(Session("Action"))
            __w.Write("&Bandera=1""" & vbTab & vbCrLf & StrDup(2, vbTab) & "document.forma.submit();" & StrDup(2, vbTab) &
                vbCrLf & vbTab & "}" &
                vbCrLf & vbTab & "else" &
                vbCrLf & vbTab & "{" &
                vbCrLf & StrDup(2, vbTab) & "location='/garretec/comunes/salir.asp';" &
                vbCrLf & vbTab & "}*/" &
                vbCrLf & vbTab & "</script>" & vbCrLf)
        End If
        __w.Write(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" &
            vbCrLf & StrDup(4, vbTab) & "<tr>" &
            vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' Child 0, the title, centred in the first row.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" &
            vbCrLf & StrDup(4, vbTab) & "<tr>" &
            vbCrLf & StrDup(5, vbTab) & "<td>")
        ' Children 1 to 4, the hidden text boxes, write nothing while Visible is False.
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>")
        ' Children 5 and 6, PanelBusqueda then PanelPosCargas, share the last cell. Each writes
        ' nothing while its Visible is False.
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(6, vbTab))
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" &
            vbCrLf & StrDup(3, vbTab) & "</table>" &
            vbCrLf & StrDup(2, vbTab))
    End Sub

    ''' <summary>
    ''' Calls InitializeCulture before creating any control. The page gets two children, Mensaje at
    ''' index 0 and forma at index 1, which __Render__control1 renders by those indices.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Private Sub __BuildControlTree(ByVal __ctrl As gasolinera_reimpresion_tickets_reimpresion_tickets_aspx)
        Me.InitializeCulture()
        Dim mensajeCtrl As MsgBox.MsgBox = Me.__BuildControlMensaje()
        Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
        __parser.AddParsedSubObject(mensajeCtrl)
        __parser.AddParsedSubObject(Me.__BuildControlforma())
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the whole HTML document. The head holds the stylesheet, the title and the menu
    ''' script, whose items depend on permission options read from the database during this render.
    ''' The body holds Mensaje and forma.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & StrDup(2, vbTab) & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & StrDup(2, vbTab))
        __w.Write("<title>.:Control Volumetrico:.</title>")
        Me.WriteUTF8ResourceString(__w, 13249, 334, True)
        ' Locals declared without a type are Object. Each option flag stays Nothing unless its
        ' Find succeeds, and Nothing = True is False, so an option not found leaves its menu items
        ' out.
        Dim op67, op55, op110, op109, op13, Conexion, op91, op14, op89, op43, op53, op51, op12, op42, op11, op41, op107, op103, op77, op79, op75, op69, op71, op73, rs, rs2, PumpNumberEnabler, op105, op101, op83, op57, op63, sql, op139
        ' The database work runs only when the session value is numeric. Otherwise every flag
        ' stays Nothing and only the unconditional menu items are written.
        If IsNumeric(Session("Usuario_GARRETEC")) Then
            Conexion = Server.CreateObject("Adodb.Connection")
            rs = Server.CreateObject("Adodb.Recordset")
            rs2 = Server.CreateObject("Adodb.recordset")
            ' The connection string comes from the application state key ConexionAsp.
            Conexion.ConnectionString = Application("ConexionAsp")
            Conexion.Open()
            ' The left outer join returns one row per option granted to the user, or one row with
            ' a null Opcion if the user exists but has none. The PumpNumberEnabler column repeats,
            ' on every row, the count of TPosCarga rows whose PumpNumberEnabler is above zero.
            sql = "Select Opcion , PumpNumberEnabler=(Select Count(*) From TPosCarga Where PumpNumberEnabler > 0) From TUsuariosGarretec left outer join TOpcionesAut on TUsuariosGarretec.NumUsuarioGarretec = TOpcionesAut.NumUsuario Where NumUsuarioGarretec = " & Session("Usuario_GARRETEC")
            ' In ADO's constants, cursor type 2 is a dynamic cursor and lock type 3 is optimistic
            ' locking.
            rs.Open(sql, Conexion, 2, 3)
            ' Find with direction 1 (forward) and start 1 (first record) searches from the first
            ' row each time, so the order of the checks below does not matter. A search with no
            ' match leaves the recordset at EOF.
            rs.Find("opcion=11", 0, 1, 1)
            If Not rs.EOF Then
                op11 = True
            End If
            rs.Find("opcion=12", 0, 1, 1)
            If Not rs.eof Then
                op12 = True
            End If
            rs.Find("opcion=13", 0, 1, 1)
            If Not rs.eof Then
                op13 = True
            End If
            rs.Find("opcion=14", 0, 1, 1)
            If Not rs.eof Then
                op14 = True
            End If
            rs.Find("opcion=41", 0, 1, 1)
            If Not rs.eof Then
                op41 = True
            End If
            rs.Find("opcion=42", 0, 1, 1)
            If Not rs.eof Then
                op42 = True
            End If
            rs.Find("opcion=43", 0, 1, 1)
            If Not rs.eof Then
                op43 = True
            End If
            rs.Find("opcion=51", 0, 1, 1)
            If Not rs.eof Then
                op51 = True
            End If
            rs.Find("opcion=53", 0, 1, 1)
            If Not rs.eof Then
                op53 = True
            End If
            rs.Find("opcion=55", 0, 1, 1)
            If Not rs.eof Then
                op55 = True
            End If
            rs.Find("opcion=57", 0, 1, 1)
            If Not rs.eof Then
                op57 = True
            End If
            rs.Find("opcion=63", 0, 1, 1)
            If Not rs.eof Then
                op63 = True
            End If
            rs.Find("opcion=67", 0, 1, 1)
            If Not rs.eof Then
                op67 = True
                ' Read only when option 67 is present, from the row Find landed on. The count is
                ' the same on every row, so which row it is makes no difference. Without option 67
                ' the variable stays Nothing.
                PumpNumberEnabler = rs("PumpNumberEnabler").Value
            End If
            rs.Find("opcion=69", 0, 1, 1)
            If Not rs.eof Then
                op69 = True
            End If
            rs.Find("opcion=71", 0, 1, 1)
            If Not rs.eof Then
                op71 = True
            End If
            rs.Find("opcion=73", 0, 1, 1)
            If Not rs.eof Then
                op73 = True
            End If
            rs.Find("opcion=75", 0, 1, 1)
            If Not rs.eof Then
                op75 = True
            End If
            rs.Find("opcion=77", 0, 1, 1)
            If Not rs.eof Then
                op77 = True
            End If
            rs.Find("opcion=79", 0, 1, 1)
            If Not rs.eof Then
                op79 = True
            End If
            rs.Find("opcion=83", 0, 1, 1)
            If Not rs.eof Then
                op83 = True
            End If
            rs.Find("opcion=89", 0, 1, 1)
            If Not rs.eof Then
                op89 = True
            End If
            rs.Find("opcion=91", 0, 1, 1)
            If Not rs.eof Then
                op91 = True
            End If
            rs.Find("opcion=101", 0, 1, 1)
            If Not rs.eof Then
                op101 = True
            End If
            rs.Find("opcion=139", 0, 1, 1)
            If Not rs.eof Then
                op139 = True
            End If
            rs.Find("opcion=103", 0, 1, 1)
            If Not rs.eof Then
                op103 = True
            End If
            rs.Find("opcion=105", 0, 1, 1)
            If Not rs.eof Then
                op105 = True
            End If
            rs.Find("opcion=107", 0, 1, 1)
            If Not rs.eof Then
                op107 = True
            End If
            rs.Find("opcion=109", 0, 1, 1)
            If Not rs.eof Then
                op109 = True
            End If
            rs.Find("opcion=110", 0, 1, 1)
            If Not rs.eof Then
                op110 = True
            End If
            ' Closed before the second query uses the same connection.
            rs.Close()
            ' SQL Server's SUBSTRING is 1-based, so FE is the 13th character of the CodigoProducto
            ' value. Top 1 means the loop below runs at most once.
            sql = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
            ' Set to "0" first, so a missing configuration row leaves electronic invoicing off. In
            ' that case MetodoFacturacionE keeps whatever value the session already had.
            Session("FacturacionElectronica") = "0"
            rs2.Open(sql, Conexion, 2, 3)
            Do While Not rs2.EOF
                ' "1" and "2" both turn electronic invoicing on, and only "1" sets the method
                ' name. For example, a 13th character of 2 gives FacturacionElectronica "1" and an
                ' empty MetodoFacturacionE; any other character gives "0" and an empty method.
                If rs2("FE").Value = "1" Or rs2("FE").Value = "2" Then
                    Session("FacturacionElectronica") = "1"
                    If rs2("FE").Value = "1" Then
                        Session("MetodoFacturacionE") = "BUZONFISCAL"
                    Else
                        Session("MetodoFacturacionE") = ""
                    End If
                Else
                    Session("FacturacionElectronica") = "0"
                    Session("MetodoFacturacionE") = ""
                End If
                rs2.movenext()
            Loop
            rs2.close()
            Conexion.Close()
        End If
        ' The resource slices hold the fixed parts of the menu script. The writes between them add
        ' items only for granted options, and their position decides which menu each item falls
        ' in.
        Me.WriteUTF8ResourceString(__w, 13583, 2494, False)
        ' Option 103 adds two existence items together.
        If op103 = True Then
            __w.Write(vbCrLf & "aI(""text=Existencias;url=/garretec/tanques/existencias/existencia.aspx;"");" &
                vbCrLf & "aI(""text=Existencia a una Fecha;url=/garretec/tanques/existencias/existencia_auna_fecha.aspx;"");" & vbCrLf)
        End If
        If op105 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepciones;url=/garretec/tanques/recepciones/recepcion.aspx;"");" & vbCrLf)
        End If
        ' Always written: a separator, Cerrar Session and Salir. The block then closes this menu
        ' and opens the Reportes menu.
        __w.Write(vbCrLf & "aI(""text=---------;url=;"");" &
            vbCrLf & "aI(""text=Cerrar Session;url=/garretec/garretec.aspx?abandon=1;"");" &
            vbCrLf & "aI(""text=Salir;url=/garretec/comunes/salir.asp;"");" &
            vbCrLf & "}" &
            vbCrLf & vbCrLf & "with(milonic=new menuname(""Reportes"")){" &
            vbCrLf & "margin=3;" &
            vbCrLf & "style=vertStyle;" &
            vbCrLf & "top=""offset=2"";" & vbCrLf)
        ' Option 57 adds the general reports item to Reportes.
        If op57 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Generales;url=/garretec/dispensarios/reporte_ventas.aspx;"");" & vbCrLf)
        End If
        If op63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Personalizados;url=/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 16077, 446, True)
        ' Option 110 adds the item for capturing receptions.
        If op110 = True Then
            __w.Write(vbCrLf & "aI(""text=Capturar Recepciones;url=/garretec/tanques/adminrecepciones/admin_recep.aspx;"");" & vbCrLf)
        End If
        If op69 = True Then
            __w.Write(vbCrLf & "aI(""text=Productos;url=/garretec/gasolinera/productos/listar_productos.aspx;"");" & vbCrLf)
        End If
        ' Option 43 adds the Usuarios item.
        If op43 = True Then
            __w.Write(vbCrLf & "aI(""text=Usuarios;url=/garretec/usuarios/listar_usuarios.aspx;"");" & vbCrLf)
        End If
        If op91 = True Then
            __w.Write(vbCrLf & "aI(""text=Registro Bitacora;url=/garretec/gasolinera/registrobitacora/reg_bitacora.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 16523, 306, True)
        If op109 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepcion Manual;url=/garretec/tanques/adminrecepciones/recepcion_nueva.aspx;"");" & vbCrLf)
        End If
        ' Option 63 also added an item to Reportes earlier; one option can add items to more than
        ' one menu.
        If op63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Perzonalizados;url=/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx;"");" & vbCrLf)
        End If
        If op91 = True Then
            ' Option 91 adds a resource block here on top of its own explicit items.
            Me.WriteUTF8ResourceString(__w, 16829, 672, True)
        End If
        Me.WriteUTF8ResourceString(__w, 17501, 860, True)
        ' Option 53 adds an item that opens the cortesturno submenu rather than a URL.
        If op53 = True Then
            __w.Write(vbCrLf & "aI(""showmenu=cortesturno;text=Cortes de Turno;"");" & vbCrLf)
        End If
        If op107 = True Then
            __w.Write(vbCrLf & "aI(""text=Estado de Dispensarios;url=/garretec/dispensarios/estado_dispensarios.aspx;"");" & vbCrLf & vbTab)
        End If
        If op55 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio de Precios;url=/garretec/gasolinera/cambiosprecio/listar_cambios_precio.aspx;"");" & vbCrLf)
        End If
        If op71 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Operacion;url=/garretec/gasolinera/modooperacion/listar_modo_operacion.aspx;"");" & vbCrLf)
        End If
        If op73 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Venta;url=/garretec/gasolinera/modooperacion/listar_modo_venta.aspx;"");" & vbCrLf)
        End If
        ' Written for every user, whatever options they have.
        __w.Write(vbCrLf & "aI(""text=Pantalla de Operacion;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx;"");" &
            vbCrLf & "aI(""text=Ventas Manuales;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        If op139 = True Then
            __w.Write(" " & vbCrLf & "aI(""text=Transaccion de Pago Electronico;url=/garretec/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx;"");" & vbCrLf)
        End If
        ' Option 101 adds the item that links back to this page.
        If op101 = True Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/garretec/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        ' Autoservicio appears only with option 67 and when the TPosCarga count is 0. A count of
        ' 3, for example, hides it even when the user has the option.
        If PumpNumberEnabler = 0 And op67 = True Then
            __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/garretec/comunes/abrir_autoservicio.htm;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 18361, 354, True)
        ' Option 79 adds two invoicing items here and a monthly report item further down.
        If op79 = True Then
            __w.Write(vbCrLf & "aI(""text=Facturacion Rapida;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=1;"");" &
                vbCrLf & "aI(""text=Facturacion Porciento;url=/garretec/facturacion/cobrar1porciento/cobrar1porciento.aspx;"");" & vbCrLf)
        End If
        If op75 = True Then
            __w.Write(vbCrLf & "aI(""text=Facturacion Tickets;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=2;"");" & vbCrLf)
        End If
        If op79 = True Then
            __w.Write(vbCrLf & " aI(""text=Reporte para Factura Mensual;url=/garretec/facturacion/factura_mensual/factura_mensual.aspx;"");" & vbCrLf & " ")
        End If
        If op83 = True Then
            __w.Write(vbTab & " " & vbCrLf & " aI(""text=ReImpresion Facturas;url=/garretec/facturacion/reimpresion.aspx;"");" & vbCrLf & " ")
        End If
        If op89 = True Then
            __w.Write(vbCrLf & " aI(""text=Mantenimiento Facturas;url=/garretec/facturacion/listar_solo_facturas.aspx;"");" &
                vbCrLf & " aI(""text=Estatus Facturas Electronicas;url=/garretec/facturacion/estatus_factura_electronica.aspx;"");" & vbCrLf & " ")
        End If
        ' Series de Facturas needs any one of options 79, 75 or 77. Option 77 is used nowhere else
        ' on this page.
        If op79 = True Or op75 = True Or op77 = True Then
            __w.Write(vbCrLf & " aI(""text=Series de Facturas;url=/garretec/facturacion/series_facturas.aspx;"");" & vbCrLf & " ")
        End If
        ' Option 91 also adds the invoice format and comments items.
        If op91 = True Then
            __w.Write(vbCrLf & " aI(""text=Formato de Facturas;url=/garretec/facturacion/formatos.aspx;"");" &
                vbCrLf & " aI(""text=Comentarios;url=/garretec/facturacion/comentarios.aspx;"");" & vbCrLf & " ")
        End If
        Me.WriteUTF8ResourceString(__w, 18715, 293, True)
        ' Loads the menu script and ocultar.js, then defines subm, the function forma's onsubmit
        ' calls.
        __w.Write(vbCrLf & StrDup(2, vbTab) & "<SCRIPT language=""JavaScript"" src=""/garretec/js/MenuArriba/mmenu.js""></SCRIPT>" &
            vbCrLf & StrDup(2, vbTab) & "<SCRIPT language=""JavaScript"" src=""/garretec/js/ocultar.js""></SCRIPT>" &
            vbCrLf & StrDup(2, vbTab) & "<script>" &
            vbCrLf & StrDup(2, vbTab) & "function subm()" &
            vbCrLf & StrDup(2, vbTab) & "{" &
            vbCrLf & StrDup(3, vbTab) &
            vbCrLf & StrDup(2, vbTab) & "}" &
            vbCrLf & StrDup(2, vbTab) & "</script>" &
            vbCrLf & vbTab & "</HEAD>" &
            vbCrLf & vbTab & "<body>" &
            vbCrLf & StrDup(2, vbTab))
        ' A resource slice opens the body before the page's children are written.
        Me.WriteUTF8ResourceString(__w, 19008, 1085, True)
        ' Mensaje, child 0, renders first in the body, then forma, child 1.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(2, vbTab))
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>")
    End Sub

    ''' <summary>
    ''' The order matters: the string resource pointer must be set before the tree is built, because
    ''' PanelPosCargas creates resource-based literals while building. After building, the
    ''' dependencies are registered and request validation is switched on.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Marks the Form, QueryString and Cookies collections for validation. Later reads, such as
        ' the Request lookups in the renderers, raise an error if a value looks like markup.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Public Overrides Function GetTypeHashCode() As Integer
        Return -709330573
    End Function

    ''' <summary>
    ''' Sends the request through the ASP compatibility pipeline so that it runs on an STA thread,
    ''' which the ADO objects in the head renderer need. EndProcessRequest completes the same call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Overridable Function BeginProcessRequest(ByVal context As System.Web.HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    ''' <summary>
    ''' The synchronous entry point passes the request straight to the base page.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class

End Namespace
