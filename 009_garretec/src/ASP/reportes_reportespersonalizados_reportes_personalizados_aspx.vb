' Builds and renders the personalized-reports page. The page has a form with station and user
' labels, a report-type radio list, ten hidden condition user controls, a hidden panel of date,
' time, text and numeric inputs with validators, and accept and cancel buttons. The constructor
' fills the shared string resource and dependency list once, and FrameworkInitialize uses them to
' build the control tree, whose builders store each control in a field of the base page. Rendering
' goes through two delegates. The outer one writes the head, reads the user's option numbers from
' the database, emits a menu script listing only permitted entries, then renders the message box
' and the form. The form delegate writes hidden inputs and lays out the form's children by their
' index.
Imports garretec
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Global.ASP

''' <summary>
''' Request handler for reportes_personalizados.aspx. It builds the control tree on top of
''' garretec.reportes_personalizados, writes the surrounding markup and menu script, and serves every
''' request through the ASP compatibility path so that COM objects run on a single-threaded
''' apartment.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class reportes_reportespersonalizados_reportes_personalizados_aspx
    Inherits Global.garretec.reportes_personalizados
    Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Shared by every instance in the application domain, and set True after the first constructor
    ''' has loaded the string resource and the dependency list, so later instances skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's string resource. FrameworkInitialize passes it to SetStringResourcePointer
    ''' so that resource-based literals and WriteUTF8ResourceString calls can read slices of it by
    ''' offset and length.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of files this page depends on. FrameworkInitialize attaches it to each
    ''' instance, so editing any of those files causes the page to be rebuilt.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/reportes/reportespersonalizados/reportes_personalizados.aspx"
        ' Runs only for the first instance. The resource read and the wrapped list of ten paths
        ' are kept in the shared fields above for reuse.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Dim dependencies(9) declares indexes 0 through 9, which is ten entries, so adding a
            ' dependency means raising the upper bound as well as adding an assignment.
            Dim dependencies(9) As String
            dependencies(0) = "~/reportes/reportespersonalizados/reportes_personalizados.aspx"
            dependencies(1) = "~/comunes/sql.aspx"
            dependencies(2) = "~/comunes/title.asp"
            dependencies(3) = "~/comunes/session_garretec.asp"
            dependencies(4) = "~/controles/condicion_reporte.ascx.vb"
            dependencies(5) = "~/comunes/menu_arriba.asp"
            dependencies(6) = "~/comunes/sql.aspx.vb"
            dependencies(7) = "~/controles/condicion_reporte.ascx"
            dependencies(8) = "~/reportes/reportespersonalizados/reportes_personalizados.aspx.vb"
            dependencies(9) = "~/comunes/arriba.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds and is set on every construction, not only on the
        ' first.
        Me.Server.ScriptTimeout = 30000000
        ' Pairs with BeginProcessRequest and EndProcessRequest below, which hand each request to
        ' the compatibility path, and lets the render code call Server.CreateObject for ADO
        ' objects.
        Me.AspCompatMode = True
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of Page_Load-style methods by name, so any
    ''' handler in the base page must be attached explicitly, for example with Handles, or it will
    ''' not run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlMensaje() As Global.MsgBox.MsgBox
        Dim __ctrl As New Global.MsgBox.MsgBox()
        ' Each builder stores the new control in the matching base-page field before configuring
        ' it, so base-page code works on the same instance that is placed in the tree.
        Me.Mensaje = __ctrl
        ' ApplyStyleSheetSkin applies the page theme's skin, if one exists, before the explicit
        ' properties below, so the values set here override the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Mensaje"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTitulo() As Label
        Dim __ctrl As New Label()
        Me.Titulo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Titulo"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The literal becomes the label's child content and renders as its text.
        __parser.AddParsedSubObject(New LiteralControl("Reportes Personalizados"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumEs() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumEs"
        ' An invisible text box emits no HTML but keeps its view state across postbacks, so server
        ' code can still hold a value in it.
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLUsuario() As Label
        Dim __ctrl As New Label()
        Me.LUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LUsuario"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRazonSocialEs() As Label
        Dim __ctrl As New Label()
        Me.LRazonSocialEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LRazonSocialEs"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLSiglasEs() As Label
        Dim __ctrl As New Label()
        Me.LSiglasEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LSiglasEs"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRFC() As Label
        Dim __ctrl As New Label()
        Me.LRFC = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        ' The inline style is written as the rendered element's style attribute.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LRFC"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLBD() As LinkButton
        ' A LinkButton renders as a link that posts the form back when clicked.
        Dim __ctrl As New LinkButton()
        Me.LBD = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LBD"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTipoReporte() As RadioButtonList
        Dim __ctrl As New RadioButtonList()
        Me.TipoReporte = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "TipoReporte"
        __ctrl.CssClass = "Labels"
        ' AutoPostBack makes a change of selection submit the form at once, before Aceptar is
        ' pressed.
        __ctrl.AutoPostBack = True
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte1() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte1 = __ctrl
        ' User controls are initialized against the page instead of being skinned.
        ' InitializeAsUserControl runs before the control joins the tree so that its own children
        ' are built.
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte1"
        ' All ten condition controls start hidden and render nothing until code sets Visible to
        ' True.
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte2() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte2 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte2"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte3() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte3 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte3"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte4() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte4 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte4"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte5() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte5 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte5"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte6() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte6 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte6"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte7() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte7 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte7"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte8() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte8 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte8"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte9() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte9 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte9"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCondicion_reporte10() As controles_condicion_reporte_ascx
        Dim __ctrl As New controles_condicion_reporte_ascx()
        Me.Condicion_reporte10 = __ctrl
        __ctrl.InitializeAsUserControl(Me.Page)
        __ctrl.ID = "Condicion_reporte10"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFechaInicial() As TextBox
        Dim __ctrl As New TextBox()
        Me.CFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFechaInicial"
        __ctrl.Columns = 8
        ' MaxLength 10 fits a ten-character date in the dd-mm-aaaa form that the matching
        ' CompareValidator shows as its hint.
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCHoraInicial() As TextBox
        Dim __ctrl As New TextBox()
        Me.CHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CHoraInicial"
        __ctrl.Columns = 1
        ' MaxLength 4 matches the four-digit hhmm pattern checked by REHoraInicial.
        __ctrl.MaxLength = 4
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFechaFinal() As TextBox
        Dim __ctrl As New TextBox()
        Me.CFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFechaFinal"
        __ctrl.Columns = 8
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCHoraFinal() As TextBox
        Dim __ctrl As New TextBox()
        Me.CHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CHoraFinal"
        __ctrl.Columns = 1
        __ctrl.MaxLength = 4
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVFechaInicial() As RequiredFieldValidator
        Dim __ctrl As New RequiredFieldValidator()
        Me.VFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFechaInicial"
        __ctrl.CssClass = "Labels"
        ' Required validators only show "*", while the compare and pattern validators give the
        ' format hint. Those other validators pass empty input, which is why each date and time
        ' field also has a RequiredFieldValidator.
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CFechaInicial"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVHoraInicial() As RequiredFieldValidator
        Dim __ctrl As New RequiredFieldValidator()
        Me.VHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VHoraInicial"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CHoraInicial"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREFechaInicial() As CompareValidator
        Dim __ctrl As New CompareValidator()
        Me.REFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REFechaInicial"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "dd-mm-aaaa"
        __ctrl.ControlToValidate = "CFechaInicial"
        ' The entry must parse as a Date and be strictly later than ValueToCompare. Text that is
        ' not a valid date fails with the dd-mm-aaaa hint.
        __ctrl.Operator = ValidationCompareOperator.GreaterThan
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Type = ValidationDataType.Date
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREHoraInicial() As RegularExpressionValidator
        Dim __ctrl As New RegularExpressionValidator()
        Me.REHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REHoraInicial"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ControlToValidate = "CHoraInicial"
        ' Matches the whole entry as two hour digits from 00 to 23 followed by two minute digits
        ' from 00 to 59. For example, 0930 and 2359 pass, 2400 fails on the hour, and 1260 fails
        ' on the minute.
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVFechaFinal() As RequiredFieldValidator
        Dim __ctrl As New RequiredFieldValidator()
        Me.VFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFechaFinal"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CFechaFinal"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVHoraFinal() As RequiredFieldValidator
        Dim __ctrl As New RequiredFieldValidator()
        Me.VHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VHoraFinal"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CHoraFinal"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREFechaFinal() As CompareValidator
        Dim __ctrl As New CompareValidator()
        Me.REFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REFechaFinal"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "dd-mm-aaaa"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.Operator = ValidationCompareOperator.GreaterThan
        ' Same fixed lower bound as REFechaInicial, so both dates are checked against the same
        ' limit independently, not against each other.
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Type = ValidationDataType.Date
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREHoraFinal() As RegularExpressionValidator
        Dim __ctrl As New RegularExpressionValidator()
        Me.REHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REHoraFinal"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ControlToValidate = "CHoraFinal"
        ' Same pattern as REHoraInicial, so the two must be edited together.
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCharr() As TextBox
        Dim __ctrl As New TextBox()
        Me.CCharr = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CCharr"
        __ctrl.Columns = 8
        ' Same width and length limits as the date boxes.
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVRazonSocial() As RegularExpressionValidator
        Dim __ctrl As New RegularExpressionValidator()
        Me.VRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "VRazonSocial"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "Error"
        ' Checks the alphanumeric text box. An empty value is not checked, and no required
        ' validator is paired with this box.
        __ctrl.ControlToValidate = "CCharr"
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������&#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFloat() As TextBox
        Dim __ctrl As New TextBox()
        Me.CFloat = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFloat"
        __ctrl.Columns = 8
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREPrecioFact() As RangeValidator
        Dim __ctrl As New RangeValidator()
        Me.REPrecioFact = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "REPrecioFact"
        __ctrl.CssClass = "Labels"
        __ctrl.ErrorMessage = "5600.99"
        __ctrl.ControlToValidate = "CFloat"
        ' Accepts any text that parses as a Double between the two bounds, negatives included. The
        ' error text shows a sample value instead of a message.
        __ctrl.Type = ValidationDataType.Double
        __ctrl.MinimumValue = "-922337203685477.5807"
        __ctrl.MaximumValue = "922337203685477.5807"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlPanelFechas() As Panel
        Dim __ctrl As New Panel()
        Me.PanelFechas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "PanelFechas"
        ' Hidden until code shows it. While the panel is invisible its validators count as valid,
        ' so its empty fields do not block a postback.
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The literals and controls are added in the order they appear in the HTML, so moving an
        ' AddParsedSubObject call moves its control in the output.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(17, vbTab) & "<TABLE>" & vbCrLf & StrDup(18, vbTab) & "<TR>" & vbCrLf & StrDup(19, vbTab) & "<TD><FONT size=""2"">Fecha Inicial</FONT></TD>" & vbCrLf & StrDup(19, vbTab) & "<TD>" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl1 As TextBox = Me.__BuildControlCFechaInicial()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl2 As TextBox = Me.__BuildControlCHoraInicial()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(19, vbTab) & "<TD><FONT size=""2"">Fecha Final</FONT></TD>" & vbCrLf & StrDup(19, vbTab) & "<TD>" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl3 As TextBox = Me.__BuildControlCFechaFinal()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl4 As TextBox = Me.__BuildControlCHoraFinal()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "</TR>" & vbCrLf & StrDup(18, vbTab) & "<TR>" & vbCrLf & StrDup(19, vbTab) & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & StrDup(20, vbTab)))
        ' Validators go in the row under the inputs, the start-time group in one cell and the
        ' end-time group in the next.
        Dim __ctrl5 As RequiredFieldValidator = Me.__BuildControlVFechaInicial()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl6 As RequiredFieldValidator = Me.__BuildControlVHoraInicial()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl7 As CompareValidator = Me.__BuildControlREFechaInicial()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl8 As RegularExpressionValidator = Me.__BuildControlREHoraInicial()
        __parser.AddParsedSubObject(__ctrl8)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(19, vbTab) & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl9 As RequiredFieldValidator = Me.__BuildControlVFechaFinal()
        __parser.AddParsedSubObject(__ctrl9)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl10 As RequiredFieldValidator = Me.__BuildControlVHoraFinal()
        __parser.AddParsedSubObject(__ctrl10)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl11 As CompareValidator = Me.__BuildControlREFechaFinal()
        __parser.AddParsedSubObject(__ctrl11)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl12 As RegularExpressionValidator = Me.__BuildControlREHoraFinal()
        __parser.AddParsedSubObject(__ctrl12)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "</TR>" & vbCrLf & StrDup(18, vbTab) & "<TR>" & vbCrLf & StrDup(19, vbTab) & "<TD><FONT size=""2"">Valor Alfanumerico</FONT></TD>" & vbCrLf & StrDup(19, vbTab) & "<TD>" & vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl13 As TextBox = Me.__BuildControlCCharr()
        __parser.AddParsedSubObject(__ctrl13)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl14 As RegularExpressionValidator = Me.__BuildControlVRazonSocial()
        __parser.AddParsedSubObject(__ctrl14)
        ' A slice of the shared string resource (offset 22581, length 462) supplies the markup
        ' between the alphanumeric validator and the numeric box. The True argument marks the
        ' slice as ASCII-only.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22581, 462, True))
        Dim __ctrl15 As TextBox = Me.__BuildControlCFloat()
        __parser.AddParsedSubObject(__ctrl15)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(20, vbTab)))
        Dim __ctrl16 As RangeValidator = Me.__BuildControlREPrecioFact()
        __parser.AddParsedSubObject(__ctrl16)
        ' Closes the panel's table, whose last row ends with an empty label cell and an empty
        ' value cell.
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(19, vbTab) & "<TD><FONT size=""2""></FONT></TD>" & vbCrLf & StrDup(19, vbTab) & "<TD></TD>" & vbCrLf & StrDup(18, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "</TABLE>" & vbCrLf & StrDup(16, vbTab)))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnAceptar() As Button
        Dim __ctrl As New Button()
        Me.BtnAceptar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnAceptar"
        __ctrl.Font.Bold = True
        ' Both buttons are fixed at 100 by 40 pixels.
        __ctrl.Height = New Unit(40, UnitType.Pixel)
        __ctrl.Width = New Unit(100, UnitType.Pixel)
        __ctrl.Text = "Aceptar"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnCancelar() As Button
        ' Cancelar is an ordinary button, so like Aceptar it triggers page validation by default
        ' when clicked.
        Dim __ctrl As New Button()
        Me.BtnCancelar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnCancelar"
        __ctrl.Font.Bold = True
        __ctrl.Height = New Unit(40, UnitType.Pixel)
        __ctrl.Width = New Unit(100, UnitType.Pixel)
        __ctrl.Text = "Cancelar"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlPanelTipoReporte() As Panel
        Dim __ctrl As New Panel()
        Me.PanelTipoReporte = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "PanelTipoReporte"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' A resource slice opens the panel's markup before the radio list, and the literal after
        ' the list closes that cell, so the slice and the literal must stay matched.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23043, 289, True))
        Dim __ctrl1 As RadioButtonList = Me.__BuildControlTipoReporte()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD vAlign=""top"" align=""left"">" & vbCrLf & StrDup(13, vbTab) & "<TABLE class=""TablaAncha"">" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        ' Each condition control gets its own table row, and they are added in numeric order from
        ' 1 to 10.
        Dim __ctrl2 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte1()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl3 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte2()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl4 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte3()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl5 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte4()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl6 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte5()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl7 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte6()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl8 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte7()
        __parser.AddParsedSubObject(__ctrl8)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl9 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte8()
        __parser.AddParsedSubObject(__ctrl9)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl10 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte9()
        __parser.AddParsedSubObject(__ctrl10)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl11 As controles_condicion_reporte_ascx = Me.__BuildControlCondicion_reporte10()
        __parser.AddParsedSubObject(__ctrl11)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
        ' The date panel takes the row after the tenth condition control, and the buttons follow
        ' in a right-aligned row.
        Dim __ctrl12 As Panel = Me.__BuildControlPanelFechas()
        __parser.AddParsedSubObject(__ctrl12)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD align=""right"">" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl13 As Button = Me.__BuildControlBtnAceptar()
        __parser.AddParsedSubObject(__ctrl13)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(16, vbTab)))
        Dim __ctrl14 As Button = Me.__BuildControlBtnCancelar()
        __parser.AddParsedSubObject(__ctrl14)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "</TABLE>" & vbCrLf & StrDup(12, vbTab) & "</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab) & "</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(7, vbTab) & "</TABLE>" & vbCrLf & StrDup(6, vbTab)))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlforma() As HtmlForm
        Dim __ctrl As New HtmlForm()
        Me.forma = __ctrl
        __ctrl.ID = "forma"
        __ctrl.Name = "forma"
        ' Submitting the form calls the client function subm, which must exist in the script sent
        ' with the page.
        CType(__ctrl, IAttributeAccessor).SetAttribute("onsubmit", "subm();")
        ' The eight children are added in this exact order because __Renderforma renders them by
        ' index: 0 Titulo, 1 CNumEs, 2 LUsuario, 3 LRazonSocialEs, 4 LSiglasEs, 5 LRFC, 6 LBD, 7
        ' PanelTipoReporte.
        Dim __ctrl1 As Label = Me.__BuildControlTitulo()
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        Dim __ctrl2 As TextBox = Me.__BuildControlCNumEs()
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As Label = Me.__BuildControlLUsuario()
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As Label = Me.__BuildControlLRazonSocialEs()
        __parser.AddParsedSubObject(__ctrl4)
        Dim __ctrl5 As Label = Me.__BuildControlLSiglasEs()
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As Label = Me.__BuildControlLRFC()
        __parser.AddParsedSubObject(__ctrl6)
        Dim __ctrl7 As LinkButton = Me.__BuildControlLBD()
        __parser.AddParsedSubObject(__ctrl7)
        Dim __ctrl8 As Panel = Me.__BuildControlPanelTipoReporte()
        __parser.AddParsedSubObject(__ctrl8)
        ' The form still writes its own tag and hidden fields, and the delegate only replaces the
        ' layout of its children.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Renderforma))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the form body. It outputs three hidden inputs that carry request values forward, an
    ''' optional script block when the session user value is not positive, then a table layout that
    ''' places the eight children by index from parameterContainer.
    ''' </summary>
    Private Sub __Renderforma(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & vbTab & vbTab & vbTab)
        __w.Write("<input type=""hidden"" name=""CSobreNombre"" value=""")
        ' Request(key) searches the query string, form, cookies and server variables. HtmlEncode
        ' turns quotes and angle brackets into entities so the value stays inside the attribute. A
        ' missing key gives an empty value attribute.
        __w.Write(Server.HtmlEncode(Request("CSobreNombre")))
        __w.Write("""> " & vbCrLf & "<input type=""hidden"" name=""CClave"" value=""")
        __w.Write(Server.HtmlEncode(Request("CClave")))
        __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""NumEs"" value=""")
        __w.Write(Server.HtmlEncode(Request("NumEs")))
        __w.Write(""">" & vbCrLf)
        ' The comparison is late-bound. A missing session value compares as zero and takes this
        ' branch, as does any zero or negative number.
        If Session("Usuario_GARRETEC") <= 0 Then
            ' Writes a resource slice, then the session Action value and the fixed text that
            ' completes the emitted script block.
            Me.WriteUTF8ResourceString(__w, 23332, 707, True)
            __w.Write(Session("Action"))
            __w.Write("&Bandera=1""" & vbTab & vbCrLf & vbTab & vbTab & "document.forma.submit();" & vbTab & vbTab & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "else" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "location='/garretec/comunes/salir.asp';" & vbCrLf & vbTab & "}*/" & vbCrLf & vbTab & "</script>" & vbCrLf)
        End If
        __w.Write(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' Index 0 is the title label. Inserting a control earlier in __BuildControlforma shifts
        ' every index used here.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<hr>" & vbCrLf & StrDup(6, vbTab))
        ' CNumEs is invisible, so this call writes nothing, but the index still has to match.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<table class=""TablaSecAzul"" cellSpacing=""0"" align=""center"">" & vbCrLf & StrDup(7, vbTab) & "<tr bgColor=""#000099"">" & vbCrLf & StrDup(8, vbTab) & "<td>Datos Estacion de Servicio</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""20%"">Usuario:" & vbCrLf & StrDup(9, vbTab))
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""2"">" & vbCrLf & StrDup(9, vbTab) & "<table class=""TablaAncha"" align=""center"">" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>Raz�n Social</td>" & vbCrLf & StrDup(11, vbTab) & "<td>")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<TD>Nombre Corto</TD>" & vbCrLf & StrDup(11, vbTab) & "<TD>")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<TR>" & vbCrLf & StrDup(11, vbTab) & "<td>RFC</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<TD>Base de Datos</TD>" & vbCrLf & StrDup(11, vbTab) & "<TD>" & vbCrLf & StrDup(12, vbTab))
        ' LBD, the link button, sits in the database cell of the station table.
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(10, vbTab) & "</TR>" & vbCrLf & StrDup(9, vbTab) & "</table>" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(6, vbTab) & "</table>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<hr>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' The report panel holds the type list, the condition controls, the date panel and the
        ' buttons.
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab))
    End Sub

    ''' <summary>
    ''' InitializeCulture runs before any control is created. The message box is added first and the
    ''' form second, so __Render__control1 finds them at indexes 0 and 1.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As reportes_reportespersonalizados_reportes_personalizados_aspx)
        Me.InitializeCulture()
        Dim __ctrl1 As Global.MsgBox.MsgBox = Me.__BuildControlMensaje()
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(__ctrl1)
        Dim __ctrl2 As HtmlForm = Me.__BuildControlforma()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the page around the two top-level controls: the head, a database lookup of the user's
    ''' option numbers, the menu script built from those options, then the message box and the form,
    ''' and finally the closing tags.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & vbTab & vbTab)
        __w.Write("<title>.:Control Volumetrico:.</title>")
        Me.WriteUTF8ResourceString(__w, 24039, 334, True)
        ' Late-bound Object locals hold the ADO COM objects. Every Opcion flag starts as Nothing
        ' and becomes True only when one of the user's rows carries that option number.
        Dim Conn, RS, RS2, SQL As Object
        Dim Opcion11, Opcion12, Opcion13, Opcion14, Opcion41, Opcion42, Opcion43, Opcion51, Opcion53, Opcion55 As Object
        Dim Opcion57, Opcion63, Opcion67, Opcion69, Opcion71, Opcion73, Opcion75, Opcion77, Opcion79, Opcion83 As Object
        Dim Opcion89, Opcion91, Opcion101, Opcion103, Opcion105, Opcion107, Opcion109, Opcion110, Opcion139 As Object
        Dim ModoAutoservicio As Object
        ' Without a numeric session user value no connection is opened, every flag stays Nothing,
        ' only the unconditional menu entries are written, and the electronic-invoice session
        ' values are left unchanged.
        If IsNumeric(Session("Usuario_GARRETEC")) Then
            Conn = Server.CreateObject("Adodb.Connection")
            RS = Server.CreateObject("Adodb.Recordset")
            RS2 = Server.CreateObject("Adodb.recordset")
            Conn.ConnectionString = Application("ConexionAsp")
            Conn.Open()
            ' The left join returns one row per option of the user, or a single row with a null
            ' Opcion when the user has none. Each row also carries the count of TPosCarga rows
            ' whose PumpNumberEnabler is above zero.
            SQL = "Select Opcion , PumpNumberEnabler=(Select Count(*) From TPosCarga Where PumpNumberEnabler > 0) From TUsuariosGarretec left outer join TOpcionesAut on TUsuariosGarretec.NumUsuarioGarretec = TOpcionesAut.NumUsuario Where NumUsuarioGarretec = " & Session("Usuario_GARRETEC")
            ' The values 2 and 3 are the ADO constants for a dynamic cursor and optimistic
            ' locking. The cursor must be scrollable because every Find below starts again from
            ' the first record.
            RS.Open(SQL, Conn, 2, 3)
            ' The arguments are the criteria, zero rows to skip, a forward search and a start at
            ' the first record. Because each search restarts at the top, the order of the checks
            ' does not matter, and EOF after Find means no row has that option.
            RS.Find("opcion=11", 0, 1, 1)
            If Not RS.EOF Then
                Opcion11 = True
            End If
            RS.Find("opcion=12", 0, 1, 1)
            If Not RS.eof Then
                Opcion12 = True
            End If
            RS.Find("opcion=13", 0, 1, 1)
            If Not RS.eof Then
                Opcion13 = True
            End If
            RS.Find("opcion=14", 0, 1, 1)
            If Not RS.eof Then
                Opcion14 = True
            End If
            RS.Find("opcion=41", 0, 1, 1)
            If Not RS.eof Then
                Opcion41 = True
            End If
            RS.Find("opcion=42", 0, 1, 1)
            If Not RS.eof Then
                Opcion42 = True
            End If
            RS.Find("opcion=43", 0, 1, 1)
            If Not RS.eof Then
                Opcion43 = True
            End If
            RS.Find("opcion=51", 0, 1, 1)
            If Not RS.eof Then
                Opcion51 = True
            End If
            RS.Find("opcion=53", 0, 1, 1)
            If Not RS.eof Then
                Opcion53 = True
            End If
            RS.Find("opcion=55", 0, 1, 1)
            If Not RS.eof Then
                Opcion55 = True
            End If
            RS.Find("opcion=57", 0, 1, 1)
            If Not RS.eof Then
                Opcion57 = True
            End If
            RS.Find("opcion=63", 0, 1, 1)
            If Not RS.eof Then
                Opcion63 = True
            End If
            RS.Find("opcion=67", 0, 1, 1)
            If Not RS.eof Then
                Opcion67 = True
                ' Read only while the cursor sits on the row for option 67. The count subquery has
                ' no link to the outer row, so it is the same on every row.
                ModoAutoservicio = RS("PumpNumberEnabler").Value
            End If
            RS.Find("opcion=69", 0, 1, 1)
            If Not RS.eof Then
                Opcion69 = True
            End If
            RS.Find("opcion=71", 0, 1, 1)
            If Not RS.eof Then
                Opcion71 = True
            End If
            RS.Find("opcion=73", 0, 1, 1)
            If Not RS.eof Then
                Opcion73 = True
            End If
            RS.Find("opcion=75", 0, 1, 1)
            If Not RS.eof Then
                Opcion75 = True
            End If
            RS.Find("opcion=77", 0, 1, 1)
            If Not RS.eof Then
                Opcion77 = True
            End If
            RS.Find("opcion=79", 0, 1, 1)
            If Not RS.eof Then
                Opcion79 = True
            End If
            RS.Find("opcion=83", 0, 1, 1)
            If Not RS.eof Then
                Opcion83 = True
            End If
            RS.Find("opcion=89", 0, 1, 1)
            If Not RS.eof Then
                Opcion89 = True
            End If
            RS.Find("opcion=91", 0, 1, 1)
            If Not RS.eof Then
                Opcion91 = True
            End If
            RS.Find("opcion=101", 0, 1, 1)
            If Not RS.eof Then
                Opcion101 = True
            End If
            RS.Find("opcion=139", 0, 1, 1)
            If Not RS.eof Then
                Opcion139 = True
            End If
            RS.Find("opcion=103", 0, 1, 1)
            If Not RS.eof Then
                Opcion103 = True
            End If
            RS.Find("opcion=105", 0, 1, 1)
            If Not RS.eof Then
                Opcion105 = True
            End If
            RS.Find("opcion=107", 0, 1, 1)
            If Not RS.eof Then
                Opcion107 = True
            End If
            RS.Find("opcion=109", 0, 1, 1)
            If Not RS.eof Then
                Opcion109 = True
            End If
            RS.Find("opcion=110", 0, 1, 1)
            If Not RS.eof Then
                Opcion110 = True
            End If
            ' The first recordset is closed before the second query runs on the same connection.
            RS.Close()
            ' Takes the 13th character of the CodigoProducto configuration value. Top 1 means the
            ' loop body runs at most once.
            SQL = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
            ' Reset to "0" first so that a missing configuration row leaves the flag off. In that
            ' case MetodoFacturacionE is not touched and keeps any earlier session value.
            Session("FacturacionElectronica") = "0"
            RS2.Open(SQL, Conn, 2, 3)
            Do While Not RS2.EOF
                ' A character "1" sets the flag to "1" and stores a fixed method name. A "2" sets
                ' the flag to "1" with an empty method. Any other character sets "0" and an empty
                ' method.
                If RS2("FE").Value = "1" Or RS2("FE").Value = "2" Then
                    Session("FacturacionElectronica") = "1"
                    If RS2("FE").Value = "1" Then
                        Session("MetodoFacturacionE") = "BUZONFISCAL"
                    Else
                        Session("MetodoFacturacionE") = ""
                    End If
                Else
                    Session("FacturacionElectronica") = "0"
                    Session("MetodoFacturacionE") = ""
                End If
                RS2.movenext()
            Loop
            RS2.close()
            Conn.Close()
        End If
        ' After this resource slice, each entry is a script call to aI with a text and a url.
        ' Comparing a Nothing flag with True gives False, so options the user lacks hide their
        ' entries.
        Me.WriteUTF8ResourceString(__w, 24373, 2494, False)
        If Opcion103 = True Then
            __w.Write(vbCrLf & "aI(""text=Existencias;url=/garretec/tanques/existencias/existencia.aspx;"");" & vbCrLf & "aI(""text=Existencia a una Fecha;url=/garretec/tanques/existencias/existencia_auna_fecha.aspx;"");" & vbCrLf)
        End If
        If Opcion105 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepciones;url=/garretec/tanques/recepciones/recepcion.aspx;"");" & vbCrLf)
        End If
        ' Three fixed entries end the previous menu, then the definition of the Reportes menu
        ' begins.
        __w.Write(vbCrLf & "aI(""text=---------;url=;"");" & vbCrLf & "aI(""text=Cerrar Session;url=/garretec/garretec.aspx?abandon=1;"");" & vbCrLf & "aI(""text=Salir;url=/garretec/comunes/salir.asp;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Reportes"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If Opcion57 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Generales;url=/garretec/dispensarios/reporte_ventas.aspx;"");" & vbCrLf)
        End If
        ' Option 63 adds entries in two different menus: this one and the one at 846, which point
        ' to different pages.
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Personalizados;url=/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 26867, 446, True)
        If Opcion110 = True Then
            __w.Write(vbCrLf & "aI(""text=Capturar Recepciones;url=/garretec/tanques/adminrecepciones/admin_recep.aspx;"");" & vbCrLf)
        End If
        If Opcion69 = True Then
            __w.Write(vbCrLf & "aI(""text=Productos;url=/garretec/gasolinera/productos/listar_productos.aspx;"");" & vbCrLf)
        End If
        If Opcion43 = True Then
            __w.Write(vbCrLf & "aI(""text=Usuarios;url=/garretec/usuarios/listar_usuarios.aspx;"");" & vbCrLf)
        End If
        If Opcion91 = True Then
            __w.Write(vbCrLf & "aI(""text=Registro Bitacora;url=/garretec/gasolinera/registrobitacora/reg_bitacora.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 27313, 306, True)
        If Opcion109 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepcion Manual;url=/garretec/tanques/adminrecepciones/recepcion_nueva.aspx;"");" & vbCrLf)
        End If
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Perzonalizados;url=/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx;"");" & vbCrLf)
        End If
        If Opcion91 = True Then
            ' With option 91, a further resource slice is written at this point in the menu
            ' script.
            Me.WriteUTF8ResourceString(__w, 27619, 672, True)
        End If
        Me.WriteUTF8ResourceString(__w, 28291, 860, True)
        If Opcion53 = True Then
            __w.Write(vbCrLf & "aI(""showmenu=cortesturno;text=Cortes de Turno;"");" & vbCrLf)
        End If
        If Opcion107 = True Then
            __w.Write(vbCrLf & "aI(""text=Estado de Dispensarios;url=/garretec/dispensarios/estado_dispensarios.aspx;"");" & vbCrLf & vbTab)
        End If
        If Opcion55 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio de Precios;url=/garretec/gasolinera/cambiosprecio/listar_cambios_precio.aspx;"");" & vbCrLf)
        End If
        If Opcion71 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Operacion;url=/garretec/gasolinera/modooperacion/listar_modo_operacion.aspx;"");" & vbCrLf)
        End If
        If Opcion73 = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Venta;url=/garretec/gasolinera/modooperacion/listar_modo_venta.aspx;"");" & vbCrLf)
        End If
        ' These two operation entries are written for every user, whatever options they have.
        __w.Write(vbCrLf & "aI(""text=Pantalla de Operacion;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx;"");" & vbCrLf & "aI(""text=Ventas Manuales;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        If Opcion139 = True Then
            __w.Write(" " & vbCrLf & "aI(""text=Transaccion de Pago Electronico;url=/garretec/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx;"");" & vbCrLf)
        End If
        If Opcion101 = True Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/garretec/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        ' ModoAutoservicio is set only when option 67 is found, so this entry needs option 67 and
        ' a pump count of 0. For example, a count of 2 hides it and a count of 0 shows it. Without
        ' option 67 ModoAutoservicio is Nothing, which equals 0, but the Opcion67 test still
        ' fails.
        If ModoAutoservicio = 0 And Opcion67 = True Then
            __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/garretec/comunes/abrir_autoservicio.htm;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 29151, 354, True)
        If Opcion79 = True Then
            ' Option 79 also controls the monthly-invoice entry below, and it is one of the
            ' options that enable the series entry.
            __w.Write(vbCrLf & "aI(""text=Facturacion Rapida;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=1;"");" & vbCrLf & "aI(""text=Facturacion Porciento;url=/garretec/facturacion/cobrar1porciento/cobrar1porciento.aspx;"");" & vbCrLf)
        End If
        If Opcion75 = True Then
            __w.Write(vbCrLf & "aI(""text=Facturacion Tickets;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=2;"");" & vbCrLf)
        End If
        If Opcion79 = True Then
            __w.Write(vbCrLf & " aI(""text=Reporte para Factura Mensual;url=/garretec/facturacion/factura_mensual/factura_mensual.aspx;"");" & vbCrLf & " ")
        End If
        If Opcion83 = True Then
            __w.Write(vbTab & " " & vbCrLf & " aI(""text=ReImpresion Facturas;url=/garretec/facturacion/reimpresion.aspx;"");" & vbCrLf & " ")
        End If
        If Opcion89 = True Then
            __w.Write(vbCrLf & " aI(""text=Mantenimiento Facturas;url=/garretec/facturacion/listar_solo_facturas.aspx;"");" & vbCrLf & " aI(""text=Estatus Facturas Electronicas;url=/garretec/facturacion/estatus_factura_electronica.aspx;"");" & vbCrLf & " ")
        End If
        ' The series entry appears when any of options 79, 75 or 77 is present.
        If Opcion79 = True Or Opcion75 = True Or Opcion77 = True Then
            __w.Write(vbCrLf & " aI(""text=Series de Facturas;url=/garretec/facturacion/series_facturas.aspx;"");" & vbCrLf & " ")
        End If
        If Opcion91 = True Then
            ' Option 91 also adds the log entry and the extra resource slice earlier in the
            ' script.
            __w.Write(vbCrLf & " aI(""text=Formato de Facturas;url=/garretec/facturacion/formatos.aspx;"");" & vbCrLf & " aI(""text=Comentarios;url=/garretec/facturacion/comentarios.aspx;"");" & vbCrLf & " ")
        End If
        ' Two resource slices complete the script and the markup that comes before the message
        ' box.
        Me.WriteUTF8ResourceString(__w, 29505, 293, True)
        Me.WriteUTF8ResourceString(__w, 29798, 527, True)
        ' Controls(0) is the message box and Controls(1) is the form, matching the order in
        ' __BuildControlTree.
        parameterContainer.Controls(0).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 30325, 1085, True)
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a constant that the framework uses to tell page types apart, for example when
        ' checking view state.
        Return -613104938
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Function BeginProcessRequest(ByVal context As System.Web.HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        ' Begin and End both delegate to the Page compatibility helpers, so the request is
        ' processed on a single-threaded apartment thread.
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' The synchronous entry point only defers to the base Page, and the compatibility path
        ' above is used when the runtime calls the asynchronous interface.
        MyBase.ProcessRequest(context)
    End Sub
End Class

End Namespace
