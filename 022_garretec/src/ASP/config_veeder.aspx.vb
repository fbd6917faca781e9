' Serves a page that shows, and lets the user edit, the serial connection settings of a telemetry
' console. The data-entry screen uses drop-down lists, text boxes and validators, and everything
' sits inside one post form. The constructor fills shared resource and dependency data once.
' FrameworkInitialize then builds the control tree through small builder methods, each of which
' creates one control, stores it in an inherited field and hands it to its parent. Rendering is
' taken over by two delegates. __RenderPagina writes the document head and a permission-driven
' menu script from a database query, then renders the form. __Renderforma places the form's
' children by index, so child order and rendering code must change together.
Imports garretec
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Global.ASP
''' <summary>
''' Page class whose requests go through the ASP compatibility begin/end path of IHttpAsyncHandler,
''' which the apartment-threaded ADODB objects created in __RenderPagina rely on.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class veeder_root_config_veeder_aspx
    Inherits garretec.config_veeder
    Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Set once the first constructor has filled the two shared fields below, so every later
    ''' instance reuses them instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the resource block read in the constructor. CreateResourceBasedLiteralControl and
    ''' WriteUTF8ResourceString read slices of it by (offset, length) after FrameworkInitialize
    ''' points the page at it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of source files the page depends on, built once and attached to every instance
    ''' in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/veeder-root/config_veeder.aspx"
        ' Only the first instance takes this branch, so the resource read and the dependency
        ' wrapping happen once per application domain.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' An upper bound of 5 gives six slots, indexes 0 through 5, one for each file assigned
            ' below.
            Dim dependencies(5) As String
            dependencies(0) = "~/veeder-root/config_veeder.aspx"
            dependencies(1) = "~/veeder-root/config_veeder.aspx.vb"
            dependencies(2) = "~/comunes/title.asp"
            dependencies(3) = "~/comunes/menu_arriba.asp"
            dependencies(4) = "~/comunes/arriba.asp"
            dependencies(5) = "~/comunes/session_garretec.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Server.ScriptTimeout is in seconds; it is set again by each instance, so it applies to
        ' every request of this page.
        Me.Server.ScriptTimeout = 30000000
        ' ASP compatibility mode runs the request on a single-threaded apartment thread. The ADODB
        ' connection and recordsets made with Server.CreateObject in __RenderPagina depend on
        ' this.
        Me.AspCompatMode = True
    End Sub

    ''' <summary>
    ''' With automatic events off, handlers named like Page_Load are not bound by name. Only
    ''' explicitly wired handlers, such as Handles clauses, run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Every builder follows the same order. It creates the control, stores it in the inherited
    ''' field, applies the skin, and then sets its own properties so they override skin values. It
    ''' returns the control, and the caller adds it to its parent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlTitulo() As Label
        Dim ctrl As New Label()
        Me.Titulo = ctrl
        ' The skin is applied before ID and other properties so that values set afterwards win
        ' over any skin value.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Titulo"
        Dim parser As IParserAccessor = ctrl
        ' The heading text is added as a literal child of the label, so it renders as the label's
        ' content.
        parser.AddParsedSubObject(New LiteralControl("Configuracion Conexion Consola Telemedicion"))
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden text box: with Visible set to False it is not written to the HTML and its value is
    ''' not posted. Because an invisible TextBox keeps its Text in view state, a value set on the
    ''' server still survives postbacks.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCNumControladorTanques() As TextBox
        Dim ctrl As New TextBox()
        Me.CNumControladorTanques = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CNumControladorTanques"
        ctrl.Visible = False
        ctrl.Columns = 1
        Return ctrl
    End Function

    ''' <summary>
    ''' The user label is placed in the header row of the station data table by __Renderforma, at
    ''' child index 2 of the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLUsuario() As Label
        Dim ctrl As New Label()
        Me.LUsuario = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LUsuario"
        ctrl.CssClass = "Labels"
        Return ctrl
    End Function

    ''' <summary>
    ''' This label and the next three fill the station data table drawn by __Renderforma, at form
    ''' child indexes 3 through 6, two label/value pairs per row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLRazonSocial() As Label
        Dim ctrl As New Label()
        Me.LRazonSocial = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRazonSocial"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLSiglas() As Label
        Dim ctrl As New Label()
        Me.LSiglas = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSiglas"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLRFC() As Label
        Dim ctrl As New Label()
        Me.LRFC = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRFC"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLClavePemex() As Label
        Dim ctrl As New Label()
        Me.LClavePemex = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LClavePemex"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' First value label of the display panel; it sits right after the resource slice that opens
    ''' that panel's table.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLNumEs() As Label
        Dim ctrl As New Label()
        Me.LNumEs = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LNumEs"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' The display panel shows this beside the "Bits Datos" caption written just before it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLBitsDatos() As Label
        Dim ctrl As New Label()
        Me.LBitsDatos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LBitsDatos"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Paired with the editable drop-down of console types on the edit panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTipoConsolaTT() As Label
        Dim ctrl As New Label()
        Me.LTipoConsolaTT = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTipoConsolaTT"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLBitsStop() As Label
        Dim ctrl As New Label()
        Me.LBitsStop = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LBitsStop"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Read-only counterpart of the CDescripcion text box on the edit panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLDescripcion() As Label
        Dim ctrl As New Label()
        Me.LDescripcion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LDescripcion"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Read-only counterpart of the CTimeOutTx text box.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTimeOutTx() As Label
        Dim ctrl As New Label()
        Me.LTimeOutTx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTimeOutTx"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Read-only counterpart of the CPuerto drop-down.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLPuerto() As Label
        Dim ctrl As New Label()
        Me.LPuerto = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LPuerto"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTimeOutRx() As Label
        Dim ctrl As New Label()
        Me.LTimeOutRx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTimeOutRx"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Read-only counterpart of the CVelocidad drop-down.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLVelocidad() As Label
        Dim ctrl As New Label()
        Me.LVelocidad = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LVelocidad"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Read-only counterpart of the CParidad drop-down, and the last value label in the display
    ''' panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLParidad() As Label
        Dim ctrl As New Label()
        Me.LParidad = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LParidad"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Button in the display panel; its click handling is not wired in this class.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlBtnModificar() As Button
        Dim ctrl As New Button()
        Me.BtnModificar = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "BtnModificar"
        ctrl.Width = New Unit(80.0R, UnitType.Pixel)
        ctrl.Text = "Modificar"
        Return ctrl
    End Function

    ''' <summary>
    ''' Leave button of the display panel; the edit panel has its own with a different ID.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlBtnSalir() As Button
        Dim ctrl As New Button()
        Me.BtnSalir = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "BtnSalir"
        ctrl.Width = New Unit(80.0R, UnitType.Pixel)
        ctrl.Text = "Salir"
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the read-only panel. Markup literals and value labels alternate, giving a table of
    ''' two caption/value pairs per row, then a rule row and a button row. The panel is visible by
    ''' default, unlike the edit panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlPanelConsulta() As Panel
        Dim ctrl As New Panel()
        Me.PanelConsulta = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "PanelConsulta"
        ctrl.Width = New Unit(100.0R, UnitType.Percentage)
        Dim parser As IParserAccessor = ctrl
        ' Resource slice 0–283 opens the panel's table markup. The first value label follows it
        ' directly, and the literal after that closes its cell.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 283, True))
        parser.AddParsedSubObject(Me.__BuildControlLNumEs())
        ' Each literal closes the previous value cell and opens the next caption and value cells.
        ' The tab runs only indent the emitted HTML.
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""15%"">Bits Datos</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""35%"">" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLBitsDatos())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Tipo Consola</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLTipoConsolaTT())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Bits Stop</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLBitsStop())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Descripcion</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLDescripcion())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>TimeOutTx</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLTimeOutTx())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Puerto</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLPuerto())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>TimeOutRx</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLTimeOutRx())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Velocidad</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLVelocidad())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Paridad</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlLParidad())
        ' Closes the last data row, adds a full-width horizontal rule, and opens a button row
        ' whose first two columns are left empty.
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD colSpan=""4"">" & vbCrLf & StrDup(13, vbTab) & "<HR>" & vbCrLf & StrDup(12, vbTab) & "</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD colSpan=""2""></TD>" & vbCrLf & StrDup(12, vbTab) & "<TD colSpan=""2"">" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlBtnModificar())
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlBtnSalir())
        ' Closes the button row and the nested tables, balancing the tags opened by the resource
        ' slice at the top of the panel.
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab) & "</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(7, vbTab) & "</TABLE>" & vbCrLf & StrDup(6, vbTab)))
        Return ctrl
    End Function

    ''' <summary>
    ''' Built with no list items, unlike the other drop-downs on the edit panel, so it renders empty
    ''' unless entries are added elsewhere.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCTipoConsolaTT() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CTipoConsolaTT = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CTipoConsolaTT"
        Return ctrl
    End Function

    ''' <summary>
    ''' One list item per option. The Value and Text strings are identical, so the posted value
    ''' equals the visible text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemBitsDatos7() As ListItem
        Dim item As New ListItem()
        item.Value = "7"
        item.Text = "7"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemBitsDatos8() As ListItem
        Dim item As New ListItem()
        item.Value = "8"
        item.Text = "8"
        Return item
    End Function

    ''' <summary>
    ''' Adds 7 before 8. With no item marked Selected, a DropDownList selects the first one, so 7 is
    ''' the default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildItemsBitsDatos(ByVal items As ListItemCollection)
        items.Add(Me.__BuildItemBitsDatos7())
        items.Add(Me.__BuildItemBitsDatos8())
    End Sub

    ''' <summary>
    ''' Data bits drop-down, filled from __BuildItemsBitsDatos.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCBitsDatos() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CBitsDatos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CBitsDatos"
        Me.__BuildItemsBitsDatos(ctrl.Items)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCDescripcion() As TextBox
        Dim ctrl As New TextBox()
        Me.CDescripcion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CDescripcion"
        ' Limits the text box to 20 characters in the browser.
        ctrl.MaxLength = 20
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows "*" when CDescripcion is empty. ControlToValidate refers to the ID string set in
    ''' __BuildControlCDescripcion, so the two must stay equal.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlVDescripcion() As RequiredFieldValidator
        Dim ctrl As New RequiredFieldValidator()
        Me.VDescripcion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "VDescripcion"
        ctrl.ControlToValidate = "CDescripcion"
        ctrl.ErrorMessage = "*"
        Return ctrl
    End Function

    ''' <summary>
    ''' Checks CDescripcion against a pattern. A regular expression validator ignores empty input,
    ''' so the required validator above is what rejects a blank description.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlREDescripcion() As RegularExpressionValidator
        Dim ctrl As New RegularExpressionValidator()
        Me.REDescripcion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "REDescripcion"
        ctrl.ControlToValidate = "CDescripcion"
        ctrl.ErrorMessage = "Error"
        ' ASP.NET requires the whole value to match. The class admits letters, digits, underscore,
        ' dot, hyphen, '#', '@', '+' and the further characters listed inside it, with whitespace
        ' allowed between runs.
        ctrl.ValidationExpression = "([[a-zA-Z_.\-������������#@+0-9]*\d*\s*)*"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemBitsStop1() As ListItem
        Dim item As New ListItem()
        item.Value = "1"
        item.Text = "1"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemBitsStop2() As ListItem
        Dim item As New ListItem()
        item.Value = "2"
        item.Text = "2"
        Return item
    End Function

    ''' <summary>
    ''' Adds 1 then 2; with nothing selected, 1 becomes the default stop-bit value.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildItemsBitsStop(ByVal items As ListItemCollection)
        items.Add(Me.__BuildItemBitsStop1())
        items.Add(Me.__BuildItemBitsStop2())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCBitsStop() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CBitsStop = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CBitsStop"
        Me.__BuildItemsBitsStop(ctrl.Items)
        Return ctrl
    End Function

    ''' <summary>
    ''' Port values keep the trailing colon, so whatever reads CPuerto receives strings such as
    ''' "COM1:" rather than "COM1".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom1() As ListItem
        Dim item As New ListItem()
        item.Value = "COM1:"
        item.Text = "COM1:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom2() As ListItem
        Dim item As New ListItem()
        item.Value = "COM2:"
        item.Text = "COM2:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom3() As ListItem
        Dim item As New ListItem()
        item.Value = "COM3:"
        item.Text = "COM3:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom4() As ListItem
        Dim item As New ListItem()
        item.Value = "COM4:"
        item.Text = "COM4:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom5() As ListItem
        Dim item As New ListItem()
        item.Value = "COM5:"
        item.Text = "COM5:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom6() As ListItem
        Dim item As New ListItem()
        item.Value = "COM6:"
        item.Text = "COM6:"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemPuertoCom7() As ListItem
        Dim item As New ListItem()
        item.Value = "COM7:"
        item.Text = "COM7:"
        Return item
    End Function

    ''' <summary>
    ''' Seven ports in ascending order. None is marked Selected, so COM1: is the default choice.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildItemsPuerto(ByVal items As ListItemCollection)
        items.Add(Me.__BuildItemPuertoCom1())
        items.Add(Me.__BuildItemPuertoCom2())
        items.Add(Me.__BuildItemPuertoCom3())
        items.Add(Me.__BuildItemPuertoCom4())
        items.Add(Me.__BuildItemPuertoCom5())
        items.Add(Me.__BuildItemPuertoCom6())
        items.Add(Me.__BuildItemPuertoCom7())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCPuerto() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CPuerto = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CPuerto"
        Me.__BuildItemsPuerto(ctrl.Items)
        Return ctrl
    End Function

    ''' <summary>
    ''' Transmit timeout text box, prefilled with "1000" so an untouched form passes both of its
    ''' validators.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCTimeOutTx() As TextBox
        Dim ctrl As New TextBox()
        Me.CTimeOutTx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CTimeOutTx"
        ctrl.MaxLength = 20
        ctrl.Text = "1000"
        Return ctrl
    End Function

    ''' <summary>
    ''' Rejects an empty transmit timeout. The range validator that follows does not fire on empty
    ''' input.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlVTimeOutTx() As RequiredFieldValidator
        Dim ctrl As New RequiredFieldValidator()
        Me.VTimeOutTx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "VTimeOutTx"
        ctrl.ControlToValidate = "CTimeOutTx"
        ctrl.ErrorMessage = "*"
        Return ctrl
    End Function

    ''' <summary>
    ''' Integer range check. "1000" passes; "214748365" and "-1" fail; "abc" fails the integer
    ''' conversion, and all failures show "Numero Entero". The maximum is 2147483647
    ''' (Int32.MaxValue) with its last digit dropped, so every accepted value fits an Integer.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRETimeOutTx() As RangeValidator
        Dim ctrl As New RangeValidator()
        Me.RETimeOutTx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RETimeOutTx"
        ctrl.ControlToValidate = "CTimeOutTx"
        ctrl.ErrorMessage = "Numero Entero"
        ctrl.MinimumValue = "0"
        ctrl.MaximumValue = "214748364"
        ctrl.Type = ValidationDataType.Integer
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad300() As ListItem
        Dim item As New ListItem()
        item.Value = "300"
        item.Text = "300"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad600() As ListItem
        Dim item As New ListItem()
        item.Value = "600"
        item.Text = "600"
        Return item
    End Function

    ''' <summary>
    ''' Only item in this list with Selected set, so 1200 is the initial speed even though 300 is
    ''' listed first.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad1200() As ListItem
        Dim item As New ListItem()
        item.Value = "1200"
        item.Selected = True
        item.Text = "1200"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad2400() As ListItem
        Dim item As New ListItem()
        item.Value = "2400"
        item.Text = "2400"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad4800() As ListItem
        Dim item As New ListItem()
        item.Value = "4800"
        item.Text = "4800"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad9600() As ListItem
        Dim item As New ListItem()
        item.Value = "9600"
        item.Text = "9600"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemVelocidad19200() As ListItem
        Dim item As New ListItem()
        item.Value = "19200"
        item.Text = "19200"
        Return item
    End Function

    ''' <summary>
    ''' Speeds are added in ascending order from 300 to 19200. The Selected flag on 1200 decides the
    ''' default, not the position.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildItemsVelocidad(ByVal items As ListItemCollection)
        items.Add(Me.__BuildItemVelocidad300())
        items.Add(Me.__BuildItemVelocidad600())
        items.Add(Me.__BuildItemVelocidad1200())
        items.Add(Me.__BuildItemVelocidad2400())
        items.Add(Me.__BuildItemVelocidad4800())
        items.Add(Me.__BuildItemVelocidad9600())
        items.Add(Me.__BuildItemVelocidad19200())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCVelocidad() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CVelocidad = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CVelocidad"
        Me.__BuildItemsVelocidad(ctrl.Items)
        Return ctrl
    End Function

    ''' <summary>
    ''' Receive timeout text box; same default, length limit and validator pair as the transmit
    ''' timeout.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCTimeOutRx() As TextBox
        Dim ctrl As New TextBox()
        Me.CTimeOutRx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CTimeOutRx"
        ctrl.MaxLength = 20
        ctrl.Text = "1000"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlVTimeOutRx() As RequiredFieldValidator
        Dim ctrl As New RequiredFieldValidator()
        Me.VTimeOutRx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "VTimeOutRx"
        ctrl.ControlToValidate = "CTimeOutRx"
        ctrl.ErrorMessage = "*"
        Return ctrl
    End Function

    ''' <summary>
    ''' Same 0–214748364 integer range as the transmit timeout check.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRETimeOutRx() As RangeValidator
        Dim ctrl As New RangeValidator()
        Me.RETimeOutRx = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RETimeOutRx"
        ctrl.ControlToValidate = "CTimeOutRx"
        ctrl.ErrorMessage = "Numero Entero"
        ctrl.MinimumValue = "0"
        ctrl.MaximumValue = "214748364"
        ctrl.Type = ValidationDataType.Integer
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemParidadN() As ListItem
        Dim item As New ListItem()
        item.Value = "n"
        item.Text = "n"
        Return item
    End Function

    ''' <summary>
    ''' Marked Selected, so "o" is the initial parity even though "n" comes first.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemParidadO() As ListItem
        Dim item As New ListItem()
        item.Value = "o"
        item.Selected = True
        item.Text = "o"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemParidadE() As ListItem
        Dim item As New ListItem()
        item.Value = "e"
        item.Text = "e"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemParidad1() As ListItem
        Dim item As New ListItem()
        item.Value = "1"
        item.Text = "1"
        Return item
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildItemParidad0() As ListItem
        Dim item As New ListItem()
        item.Value = "0"
        item.Text = "0"
        Return item
    End Function

    ''' <summary>
    ''' Five parity values in this order: "n", "o", "e", "1", "0".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildItemsParidad(ByVal items As ListItemCollection)
        items.Add(Me.__BuildItemParidadN())
        items.Add(Me.__BuildItemParidadO())
        items.Add(Me.__BuildItemParidadE())
        items.Add(Me.__BuildItemParidad1())
        items.Add(Me.__BuildItemParidad0())
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCParidad() As DropDownList
        Dim ctrl As New DropDownList()
        Me.CParidad = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CParidad"
        Me.__BuildItemsParidad(ctrl.Items)
        Return ctrl
    End Function

    ''' <summary>
    ''' Button on the edit panel, 80 pixels wide like the other buttons; its click handling is not
    ''' wired in this class.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlBtnGuardar() As Button
        Dim ctrl As New Button()
        Me.BtnGuardar = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "BtnGuardar"
        ctrl.Width = New Unit(80.0R, UnitType.Pixel)
        ctrl.Text = "Guardar"
        Return ctrl
    End Function

    ''' <summary>
    ''' A separate ID is needed because both leave buttons sit in the same form, and a Panel is not
    ''' a naming container, so two controls with ID "BtnSalir" would collide.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlBtnSalir2() As Button
        Dim ctrl As New Button()
        Me.BtnSalir2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "BtnSalir2"
        ctrl.Width = New Unit(80.0R, UnitType.Pixel)
        ctrl.Text = "Salir"
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the edit panel with the same table layout as the display panel, but with input
    ''' controls and validators. It starts hidden. While a validator's parent panel is hidden, the
    ''' validator counts as valid, so these checks only apply once the panel is shown.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlPanelModificacion() As Panel
        Dim ctrl As New Panel()
        Me.PanelModificacion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "PanelModificacion"
        ctrl.Width = New Unit(100.0R, UnitType.Percentage)
        ctrl.Visible = False
        Dim parser As IParserAccessor = ctrl
        ' Resource slices are laid end to end. 0+283 gives 283 here, 283+295 gives the 578 used
        ' further down, and 578+269 gives the 847 used in __Renderforma.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(283, 295, False))
        parser.AddParsedSubObject(Me.__BuildControlCTipoConsolaTT())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""15%"">Bits Datos</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""35%"">" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCBitsDatos())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Descripcion</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCDescripcion())
        ' Whitespace literals separate the text box and its two validators, which render their
        ' messages next to the field.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlVDescripcion())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlREDescripcion())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Bits Stop</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCBitsStop())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Puerto</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCPuerto())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>TimeOutTx</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCTimeOutTx())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlVTimeOutTx())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlRETimeOutTx())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Velocidad</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCVelocidad())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>TimeOutRx</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCTimeOutRx())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlVTimeOutRx())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlRETimeOutRx())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Paridad</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlCParidad())
        ' Resource slice 578–847 closes the parity cell and the data rows and opens the button
        ' cell, taking the place of the inline literal the display panel uses.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(578, 269, True))
        parser.AddParsedSubObject(Me.__BuildControlBtnGuardar())
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(13, vbTab)))
        parser.AddParsedSubObject(Me.__BuildControlBtnSalir2())
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab) & "</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(7, vbTab) & "</TABLE>" & vbCrLf & StrDup(6, vbTab)))
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the post form. The order of its children fixes the indexes __Renderforma uses: 0
    ''' title, 1 hidden text box, 2 user label, 3–6 station labels, 7 display panel, 8 edit panel.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlforma() As HtmlForm
        Dim ctrl As New HtmlForm()
        Me.forma = ctrl
        ctrl.ID = "forma"
        ctrl.Name = "forma"
        ctrl.Method = "post"
        ' The title is built into a local first, which keeps it first among the form's children.
        Dim titulo1 As Label = Me.__BuildControlTitulo()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(titulo1)
        parser.AddParsedSubObject(Me.__BuildControlCNumControladorTanques())
        parser.AddParsedSubObject(Me.__BuildControlLUsuario())
        parser.AddParsedSubObject(Me.__BuildControlLRazonSocial())
        parser.AddParsedSubObject(Me.__BuildControlLSiglas())
        parser.AddParsedSubObject(Me.__BuildControlLRFC())
        parser.AddParsedSubObject(Me.__BuildControlLClavePemex())
        parser.AddParsedSubObject(Me.__BuildControlPanelConsulta())
        parser.AddParsedSubObject(Me.__BuildControlPanelModificacion())
        ' With a render delegate set, the form's children render only where __Renderforma calls
        ' RenderControl. Adding or reordering a child shifts the indexes used there.
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Renderforma))
        Return ctrl
    End Function

    ''' <summary>
    ''' Writes the form body. Three hidden inputs echo request values and an optional script block
    ''' precedes the layout table, whose cells hold the form's children by index.
    ''' </summary>
    Private Sub __Renderforma(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & StrDup(3, vbTab))
        __w.Write("<input type=""hidden"" name=""CSobreNombre"" value=""")
        ' Request looks the name up across query string, form, cookies and server variables.
        ' HtmlAttributeEncode escapes quotes and ampersands, so a value like a"b is written as
        ' a&quot;b; a missing value writes an empty attribute.
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("CSobreNombre")))
        __w.Write("""> " & vbCrLf & "<input type=""hidden"" name=""CClave"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("CClave")))
        __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""NumEs"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("NumEs")))
        __w.Write(""">" & vbCrLf)
        ' A late-bound comparison treats a missing session value as 0, so an absent Usuario_GARRETEC
        ' also takes this branch. A non-numeric value here raises a conversion error.
        If Me.Session("Usuario_GARRETEC") <= 0 Then
            ' For a user id of 0 or less, writes resource slice 847–1554, then the session Action
            ' value, then the literal that continues the script with "&Bandera=1".
            Me.WriteUTF8ResourceString(__w, 847, 707, True)
            __w.Write(Me.Session("Action"))
            __w.Write("&Bandera=1""" & vbTab & vbCrLf & vbTab & vbTab & "document.forma.submit();" & vbTab & vbTab & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "else" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "location='/garretec/comunes/salir.asp';" & vbCrLf & vbTab & "}*/" & vbCrLf & vbTab & "</script>" & vbCrLf)
        End If
        __w.Write(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' Index 0 is the title label, placed in the first centered row.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>")
        ' Index 1 is the hidden text box, which outputs nothing because it is invisible.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<table class=""TablaSecAzul"" cellSpacing=""0"" align=""center"">" & vbCrLf & StrDup(7, vbTab) & "<tr bgColor=""#000099"">" & vbCrLf & StrDup(8, vbTab) & "<td>Datos Estacion de Servicio</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""20%"">Usuario:" & vbCrLf & StrDup(9, vbTab))
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""2"">" & vbCrLf & StrDup(9, vbTab) & "<table class=""TablaAncha"" id=""T1"" align=""center"">" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>Razon Social</td>" & vbCrLf & StrDup(11, vbTab) & "<td>")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<TD>Siglas</TD>" & vbCrLf & StrDup(11, vbTab) & "<TD>")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<TR>" & vbCrLf & StrDup(11, vbTab) & "<td>RFC</td>" & vbCrLf & StrDup(11, vbTab) & "<td>")
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<TD>Cliente Pemex</TD>" & vbCrLf & StrDup(11, vbTab) & "<TD>")
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & StrDup(10, vbTab) & "</TR>" & vbCrLf & StrDup(9, vbTab) & "</table>" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(6, vbTab) & "</table>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<hr>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' Both panels render into the same cell. Whichever one is hidden outputs nothing, so only
        ' the visible one appears.
        parameterContainer.Controls(7).RenderControl(__w)
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & vbTab & vbTab)
    End Sub

    ''' <summary>
    ''' Adds the form as the page's only child, which is why __RenderPagina renders Controls(0).
    ''' InitializeCulture runs first so the culture is set before any control is built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As veeder_root_config_veeder_aspx)
        Me.InitializeCulture()
        Dim forma1 As HtmlForm = Me.__BuildControlforma()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(forma1)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderPagina))
    End Sub

    ''' <summary>
    ''' Writes the whole document. It emits the head, reads the session user's granted option
    ''' numbers from the database, writes menu script entries only for granted options, and finally
    ''' renders the form.
    ''' </summary>
    Private Sub __RenderPagina(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & vbTab & vbTab)
        __w.Write("<title>.:Control Volumetrico:.</title>")
        Me.WriteUTF8ResourceString(__w, 1554, 334, True)
        ' Late-bound Object variables; the COM calls and comparisons below are resolved at run
        ' time.
        Dim Conn, Rs, Rs2, Sql As Object
        ' Each OpcionNN flag stays Nothing unless the matching option is found. A Nothing flag
        ' compared with True gives False, so ungranted options and non-numeric users get no
        ' conditional menu entries.
        Dim Opcion11, Opcion12, Opcion13, Opcion14, Opcion41, Opcion42, Opcion43, Opcion51, Opcion53, Opcion55 As Object
        Dim Opcion57, Opcion63, Opcion67, Opcion69, Opcion71, Opcion73, Opcion75, Opcion77, Opcion79, Opcion83 As Object
        Dim Opcion89, Opcion91, Opcion101, Opcion139, Opcion103, Opcion105, Opcion107, Opcion109, Opcion110 As Object
        Dim AutoservicioAbierto As Object
        ' Without a numeric session user, no query runs and the session values set below are left
        ' as they were.
        If IsNumeric(Me.Session("Usuario_GARRETEC")) Then
            Conn = Me.Server.CreateObject("Adodb.Connection")
            Rs = Me.Server.CreateObject("Adodb.Recordset")
            Rs2 = Me.Server.CreateObject("Adodb.recordset")
            ' The connection string comes from application state under "ConexionAsp".
            Conn.ConnectionString = Me.Application("ConexionAsp")
            Conn.Open()
            ' The outer join returns one row per option granted to the user, or a single row with
            ' a null Opcion if none are granted. PumpNumberEnabler repeats on every row as the
            ' count of TPosCarga rows whose PumpNumberEnabler is above zero.
            Sql = "Select Opcion , PumpNumberEnabler=(Select Count(*) From TPosCarga Where PumpNumberEnabler > 0) From TUsuariosGarretec left outer join TOpcionesAut on TUsuariosGarretec.NumUsuarioGarretec = TOpcionesAut.NumUsuario Where NumUsuarioGarretec = " & Me.Session("Usuario_GARRETEC")
            ' ADO cursor type 2 is a dynamic cursor and lock type 3 is optimistic locking.
            Rs.Open(Sql, Conn, 2, 3)
            ' Find arguments: skip 0 rows, search forward (1), start at the first record (1). Each
            ' search restarts from the top, so the order of the searches does not matter, and EOF
            ' afterwards means the option was not found.
            Rs.Find("opcion=11", 0, 1, 1)
            If Not Rs.EOF Then
                Opcion11 = True
            End If
            Rs.Find("opcion=12", 0, 1, 1)
            If Not Rs.eof Then
                Opcion12 = True
            End If
            Rs.Find("opcion=13", 0, 1, 1)
            If Not Rs.eof Then
                Opcion13 = True
            End If
            Rs.Find("opcion=14", 0, 1, 1)
            If Not Rs.eof Then
                Opcion14 = True
            End If
            Rs.Find("opcion=41", 0, 1, 1)
            If Not Rs.eof Then
                Opcion41 = True
            End If
            Rs.Find("opcion=42", 0, 1, 1)
            If Not Rs.eof Then
                Opcion42 = True
            End If
            Rs.Find("opcion=43", 0, 1, 1)
            If Not Rs.eof Then
                Opcion43 = True
            End If
            Rs.Find("opcion=51", 0, 1, 1)
            If Not Rs.eof Then
                Opcion51 = True
            End If
            Rs.Find("opcion=53", 0, 1, 1)
            If Not Rs.eof Then
                Opcion53 = True
            End If
            Rs.Find("opcion=55", 0, 1, 1)
            If Not Rs.eof Then
                Opcion55 = True
            End If
            Rs.Find("opcion=57", 0, 1, 1)
            If Not Rs.eof Then
                Opcion57 = True
            End If
            Rs.Find("opcion=63", 0, 1, 1)
            If Not Rs.eof Then
                Opcion63 = True
            End If
            Rs.Find("opcion=67", 0, 1, 1)
            If Not Rs.eof Then
                Opcion67 = True
                ' Read only when option 67 is present, from the row Find stopped on. The value is
                ' used to decide the self-service menu entry near the end.
                AutoservicioAbierto = Rs("PumpNumberEnabler").Value
            End If
            Rs.Find("opcion=69", 0, 1, 1)
            If Not Rs.eof Then
                Opcion69 = True
            End If
            Rs.Find("opcion=71", 0, 1, 1)
            If Not Rs.eof Then
                Opcion71 = True
            End If
            Rs.Find("opcion=73", 0, 1, 1)
            If Not Rs.eof Then
                Opcion73 = True
            End If
            Rs.Find("opcion=75", 0, 1, 1)
            If Not Rs.eof Then
                Opcion75 = True
            End If
            Rs.Find("opcion=77", 0, 1, 1)
            If Not Rs.eof Then
                Opcion77 = True
            End If
            Rs.Find("opcion=79", 0, 1, 1)
            If Not Rs.eof Then
                Opcion79 = True
            End If
            Rs.Find("opcion=83", 0, 1, 1)
            If Not Rs.eof Then
                Opcion83 = True
            End If
            Rs.Find("opcion=89", 0, 1, 1)
            If Not Rs.eof Then
                Opcion89 = True
            End If
            Rs.Find("opcion=91", 0, 1, 1)
            If Not Rs.eof Then
                Opcion91 = True
            End If
            Rs.Find("opcion=101", 0, 1, 1)
            If Not Rs.eof Then
                Opcion101 = True
            End If
            Rs.Find("opcion=139", 0, 1, 1)
            If Not Rs.eof Then
                Opcion139 = True
            End If
            Rs.Find("opcion=103", 0, 1, 1)
            If Not Rs.eof Then
                Opcion103 = True
            End If
            Rs.Find("opcion=105", 0, 1, 1)
            If Not Rs.eof Then
                Opcion105 = True
            End If
            Rs.Find("opcion=107", 0, 1, 1)
            If Not Rs.eof Then
                Opcion107 = True
            End If
            Rs.Find("opcion=109", 0, 1, 1)
            If Not Rs.eof Then
                Opcion109 = True
            End If
            Rs.Find("opcion=110", 0, 1, 1)
            If Not Rs.eof Then
                Opcion110 = True
            End If
            ' The option recordset is closed before the second recordset reuses the same
            ' connection.
            Rs.Close()
            ' Takes the 13th character of the CodigoProducto configuration value. Top 1 limits the
            ' loop below to at most one pass.
            Sql = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
            ' Preset to "0", so if no configuration row exists the flag stays "0" and
            ' MetodoFacturacionE keeps any earlier value.
            Me.Session("FacturacionElectronica") = "0"
            Rs2.Open(Sql, Conn, 2, 3)
            While Not Rs2.EOF
                ' Example: character "1" sets the flag to "1" and the method to a fixed name; "2"
                ' sets the flag to "1" with an empty method; any other character sets "0" and an
                ' empty method.
                If Rs2("FE").Value = "1" Or Rs2("FE").Value = "2" Then
                    Me.Session("FacturacionElectronica") = "1"
                    If Rs2("FE").Value = "1" Then
                        Me.Session("MetodoFacturacionE") = "BUZONFISCAL"
                    Else
                        Me.Session("MetodoFacturacionE") = ""
                    End If
                Else
                    Me.Session("FacturacionElectronica") = "0"
                    Me.Session("MetodoFacturacionE") = ""
                End If
                Rs2.movenext()
            End While
            Rs2.close()
            Conn.Close()
        End If
        ' Resource slice 1888–4382 starts the menu script. The conditional entries below are
        ' written into the menus it opens.
        Me.WriteUTF8ResourceString(__w, 1888, 2494, False)
        If Opcion103 = True Then
            __w.Write(vbCrLf & "aI(""text=Existencias;url=/garretec/tanques/existencias/existencia.aspx;"");" & vbCrLf & "aI(""text=Existencia a una Fecha;url=/garretec/tanques/existencias/existencia_auna_fecha.aspx;"");" & vbCrLf)
        End If
        If Opcion105 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepciones;url=/garretec/tanques/recepciones/recepcion.aspx;"");" & vbCrLf)
        End If
        ' These separator, close-session and exit entries are written for every user. The text
        ' then closes the current menu and opens the reports menu.
        __w.Write(vbCrLf & "aI(""text=---------;url=;"");" & vbCrLf & "aI(""text=Cerrar Session;url=/garretec/garretec.aspx?abandon=1;"");" & vbCrLf & "aI(""text=Salir;url=/garretec/comunes/salir.asp;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Reportes"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If Opcion57 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Generales;url=/garretec/dispensarios/reporte_ventas.aspx;"");" & vbCrLf)
        End If
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Personalizados;url=/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        ' Each resource slice between the conditional blocks closes one menu and opens the next,
        ' so entries written after it land in the next menu.
        Me.WriteUTF8ResourceString(__w, 4382, 446, True)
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
        Me.WriteUTF8ResourceString(__w, 4828, 306, True)
        If Opcion109 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepcion Manual;url=/garretec/tanques/adminrecepciones/recepcion_nueva.aspx;"");" & vbCrLf)
        End If
        ' Option 63 gates two entries, one in the reports menu above and this one in a later menu.
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Perzonalizados;url=/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx;"");" & vbCrLf)
        End If
        If Opcion91 = True Then
            ' Option 91 also controls whether this whole resource slice, 5134–5806, is written.
            Me.WriteUTF8ResourceString(__w, 5134, 672, True)
        End If
        Me.WriteUTF8ResourceString(__w, 5806, 860, True)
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
        ' The operation screen and manual sales entries are written for every user.
        __w.Write(vbCrLf & "aI(""text=Pantalla de Operacion;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx;"");" & vbCrLf & "aI(""text=Ventas Manuales;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        If Opcion139 = True Then
            __w.Write(" " & vbCrLf & "aI(""text=Transaccion de Pago Electronico;url=/garretec/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx;"");" & vbCrLf)
        End If
        If Opcion101 = True Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/garretec/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        ' Shown only when option 67 was granted and the count is 0. A count of 2 hides it; without
        ' option 67, AutoservicioAbierto is Nothing, which equals 0, but the Opcion67 test fails.
        If AutoservicioAbierto = 0 And Opcion67 = True Then
            __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/garretec/comunes/abrir_autoservicio.htm;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 6666, 354, True)
        ' Option 79 adds two entries here and one more below, and it also counts toward the series
        ' entry.
        If Opcion79 = True Then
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
        ' Option 77 is tested only here. Any of 79, 75 or 77 shows the series entry.
        If Opcion79 = True Or Opcion75 = True Or Opcion77 = True Then
            __w.Write(vbCrLf & " aI(""text=Series de Facturas;url=/garretec/facturacion/series_facturas.aspx;"");" & vbCrLf & " ")
        End If
        If Opcion91 = True Then
            __w.Write(vbCrLf & " aI(""text=Formato de Facturas;url=/garretec/facturacion/formatos.aspx;"");" & vbCrLf & " aI(""text=Comentarios;url=/garretec/facturacion/comentarios.aspx;"");" & vbCrLf & " ")
        End If
        ' The last menu slices close the script before the menu library script tag and the end of
        ' the head.
        Me.WriteUTF8ResourceString(__w, 7020, 293, True)
        __w.Write(vbCrLf & vbTab & vbTab & "<SCRIPT language=""JavaScript"" src=""/garretec/js/MenuArriba/mmenu.js""></SCRIPT>" & vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
        Me.WriteUTF8ResourceString(__w, 7313, 1085, True)
        ' Controls(0) is the form added in __BuildControlTree; it renders after resource slice
        ' 7313–8398 in the body.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Order matters. The resource pointer must be set before the tree is built, because resource
    ''' literals read from it. ValidateInput marks the request collections so they are checked when
    ''' first read, as when __Renderforma reads the hidden field values.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a constant for this page type; the framework uses it when checking view state.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 633804331
    End Function

    ''' <summary>
    ''' Runs the request through the ASP compatibility path, on the single-threaded apartment thread
    ''' that AspCompatMode needs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overridable Function BeginProcessRequest(ByVal context As HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    ''' <summary>
    ''' Passes synchronous requests straight to the base page handler.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
