Imports garretec
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Global.ASP
''' <summary>
''' The class layers the form's controls and its HTML on top of the base page class it inherits.
''' FrameworkInitialize builds the control tree. The two render delegates then write the head, the
''' menu and the form. The IHttpAsyncHandler members route asynchronous dispatch through the
''' AspCompat begin and end pair. Three shared fields hold per-type data that is built once and
''' reused by every instance.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class facturacion_alta_empresa_facturacion_aspx
  Inherits garretec.alta_empresa_facturacion
  Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Guards the one-time setup in the constructor. It is set only after both shared fields below
    ''' have been filled.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's block of static text. Each WriteUTF8ResourceString call in the render
    ''' methods picks a slice of it by offset and length, so those pairs are tied to this exact
    ''' resource.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' The wrapped form of the dependency list built in the constructor. FrameworkInitialize
    ''' attaches it to each new instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Runs before FrameworkInitialize, so the shared fields are ready by the time the resource
    ''' pointer and dependencies are attached there. The timeout and AspCompat settings at the end
    ''' are made on every instance, not only the first.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' This is the same path as the first dependency entry. It identifies this page to the
        ' runtime, for example when app-relative "~" URLs are resolved against the page's
        ' directory.
        Me.AppRelativeVirtualPath = "~/facturacion/alta_empresa_facturacion.aspx"
        ' The shared fields are filled by the first instance only. Later instances reuse the same
        ' string resource and dependency list.
        If Not facturacion_alta_empresa_facturacion_aspx.__initialized Then
            ' The resource is read here, but it is bound to an instance only when
            ' FrameworkInitialize calls SetStringResourcePointer.
            facturacion_alta_empresa_facturacion_aspx.__stringResource = Me.ReadStringResource()
            ' VB array bounds are inclusive, so New String(5) holds six entries, indexes 0 to 5,
            ' one for each dependency below.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/facturacion/alta_empresa_facturacion.aspx"
            dependencies(1) = "~/facturacion/alta_empresa_facturacion.aspx.vb"
            dependencies(2) = "~/comunes/title.asp"
            dependencies(3) = "~/comunes/menu_arriba.asp"
            dependencies(4) = "~/comunes/arriba.asp"
            dependencies(5) = "~/comunes/session_garretec.asp"
            ' A change to any of these files invalidates the page, including the included .asp
            ' fragments.
            facturacion_alta_empresa_facturacion_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' The flag is set last. If ReadStringResource or GetWrappedFileDependencies throws, it
            ' stays False, and the next constructor repeats the whole setup.
            facturacion_alta_empresa_facturacion_aspx.__initialized = True
        End If
        ' ScriptTimeout is in seconds: 30,000,000 s is about 347 days, so the timeout practically
        ' never ends a request.
        Me.Server.ScriptTimeout = 30000000
        ' AspCompat runs the request on an STA thread and allows Server.CreateObject, which the
        ' ADODB objects in the menu code depend on.
        Me.AspCompatMode = True
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' With auto events off, handlers such as Page_Load in the base class run only if they
            ' are wired with Handles.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Every __BuildControl function below follows the same order. It creates the control, stores
    ''' it in the inherited field of the same name so the base class works on this instance, applies
    ''' the theme skin, and then sets the ID and properties. Properties set after
    ''' ApplyStyleSheetSkin override whatever the skin supplied.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTitulo() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        ' The field is assigned before any property is set, so the inherited field and the form's
        ' child list refer to the same object.
        Me.Titulo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        ' Validators name this ID in ControlToValidate, and the control's posted field name is
        ' derived from it. Renaming it affects both.
        __ctrl.ID = "Titulo"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' Parsed literal children of a Label become its text, so the title reads Alta de Empresas
        ' unless code replaces Text.
        __parser.AddParsedSubObject(New LiteralControl("Alta de Empresas"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumUsuario() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CNumUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumUsuario"
        ' An invisible server control is not written to the HTML. Its value survives postbacks
        ' only through view state.
        __ctrl.Visible = False
        ' Columns sets the box's visible width in characters. Because the control is hidden, this
        ' has no effect on the page.
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLUsuario() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LUsuario"
        ' The CssClass is written as the class attribute of the span that the label renders.
        __ctrl.CssClass = "Labels"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The placeholder text is shown until the label is given another value.
        __parser.AddParsedSubObject(New LiteralControl("Undefined"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCRazonSocial() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CRazonSocial"
        ' Columns 30 is only the display width. The 60-character limit below is a separate
        ' setting, so longer text scrolls inside the box.
        __ctrl.Columns = 30
        ' MaxLength becomes the maxlength attribute and limits typing in the browser only. A
        ' posted value longer than 60 reaches the server as sent.
        __ctrl.MaxLength = 60
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRRazonSocial() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RRazonSocial"
        ' A RequiredFieldValidator fails on empty or whitespace-only input. The paired
        ' RegularExpressionValidator ignores empty input, so both are needed to reject an empty
        ' value and a malformed one.
        __ctrl.ControlToValidate = "CRazonSocial"
        ' With Text left empty, the validator displays its ErrorMessage where it is rendered. An
        ' empty razón social therefore shows a single asterisk beside the box.
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVRazonSocial() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VRazonSocial"
        ' ControlToValidate is resolved by ID in the validator's naming container, which is the
        ' page, because the form is not one. Renaming CRazonSocial means changing this string too.
        __ctrl.ControlToValidate = "CRazonSocial"
        ' The message Error appears beside the box when the text contains a character outside the
        ' allowed set, while the asterisk covers the empty case.
        __ctrl.ErrorMessage = "Error"
        ' The whole value must match the pattern, not just part of it. This pattern differs from
        ' the siglas, direccion, ciudad and colonia ones only by also accepting '&'.
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������&#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCSiglas() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CSiglas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CSiglas"
        ' Fifteen columns are shown, but at most ten characters can be typed.
        __ctrl.Columns = 15
        __ctrl.MaxLength = 10
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRSiglas() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RSiglas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RSiglas"
        ' Same pairing as razón social: this required check plus the pattern check below both
        ' target CSiglas by ID.
        __ctrl.ControlToValidate = "CSiglas"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVSiglas() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VSiglas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VSiglas"
        __ctrl.ControlToValidate = "CSiglas"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCDireccion() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CDireccion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CDireccion"
        ' The address box is thirty columns wide and takes at most fifty characters.
        __ctrl.Columns = 30
        __ctrl.MaxLength = 50
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRDireccion() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RDireccion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RDireccion"
        __ctrl.ControlToValidate = "CDireccion"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVDireccion() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VDireccion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VDireccion"
        __ctrl.ControlToValidate = "CDireccion"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCiudad() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CCiudad = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CCiudad"
        __ctrl.Columns = 15
        ' The city box shows fifteen columns and accepts up to twenty characters.
        __ctrl.MaxLength = 20
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRCiudad() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RCiudad = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RCiudad"
        __ctrl.ControlToValidate = "CCiudad"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVCiudad() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VCiudad = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VCiudad"
        __ctrl.ControlToValidate = "CCiudad"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCColonia() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CColonia = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CColonia"
        __ctrl.Columns = 30
        ' Colonia allows up to forty characters in a thirty-column box.
        __ctrl.MaxLength = 40
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRColonia() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RColonia = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RColonia"
        __ctrl.ControlToValidate = "CColonia"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVColonia() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VColonia = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VColonia"
        __ctrl.ControlToValidate = "CColonia"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-������������#@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' This builder adds no items to the list, and the state field has a required check but no
    ''' pattern check.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCEstado() As DropDownList
        Dim __ctrl As DropDownList
        __ctrl = New DropDownList()
        Me.CEstado = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CEstado"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREstado() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.REstado = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REstado"
        ' A RequiredFieldValidator on a DropDownList fails when the selected value equals
        ' InitialValue, which is empty by default. An entry whose value is empty therefore counts
        ' as no state chosen.
        __ctrl.ControlToValidate = "CEstado"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCodigoPostal() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CCodigoPostal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CCodigoPostal"
        ' The limit of 5 agrees with the \d{5} validator.
        __ctrl.MaxLength = 5
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRCodigoPostal() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RCodigoPostal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RCodigoPostal"
        __ctrl.ControlToValidate = "CCodigoPostal"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVCodigoPostal() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VCodigoPostal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VCodigoPostal"
        __ctrl.ControlToValidate = "CCodigoPostal"
        ' The error text tells the user that five digits are expected, unlike the other pattern
        ' checks, which say only Error.
        __ctrl.ErrorMessage = "5 Numeros"
        ' The value must match in full, so exactly five digits pass. For example, 01234 passes,
        ' while 1234 and 12a45 fail. MaxLength 5 on the box keeps a sixth digit from being typed.
        __ctrl.ValidationExpression = "\d{5}"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCRFC() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CRFC = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CRFC"
        __ctrl.Columns = 15
        ' CRFC accepts up to eighteen characters, and both RRFC and VRFC below point at it.
        __ctrl.MaxLength = 18
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCRFC2() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CRFC2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CRFC2"
        ' CRFC2 has no RequiredFieldValidator, so an empty value passes, and only a non-empty one
        ' is checked by VRFC2.
        __ctrl.Columns = 1
        ' At most five characters fit into a one-column box, so only about one character is
        ' visible while typing.
        __ctrl.MaxLength = 5
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRRFC() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RRFC = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RRFC"
        ' RRFC covers only CRFC. CRFC2 has no required check of its own.
        __ctrl.ControlToValidate = "CRFC"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVRFC() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VRFC = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VRFC"
        __ctrl.ControlToValidate = "CRFC"
        ' For example, ABCD800101XY1 passes, while ABCD 800101 fails on the space and shows this
        ' sample text as its message.
        __ctrl.ErrorMessage = "ABCD800101XY1"
        ' No whitespace is allowed here, unlike the address fields. The error text is shown as a
        ' sample of the expected input.
        __ctrl.ValidationExpression = "([[a-zA-Z_.\-&+0-9]*\d*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVRFC2() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VRFC2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VRFC2"
        __ctrl.ControlToValidate = "CRFC2"
        __ctrl.ErrorMessage = "SIST"
        ' Letters, digits and whitespace pass, so the second RFC box rejects hyphens and
        ' punctuation. For example, AB12 passes, while AB-1 fails with SIST.
        __ctrl.ValidationExpression = "([[a-zA-Z0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCTelefono() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CTelefono = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CTelefono"
        ' No Columns value is set, so the box uses the browser's default width.
        __ctrl.MaxLength = 15
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRTelefono() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RTelefono = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RTelefono"
        __ctrl.ControlToValidate = "CTelefono"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVTelefono() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VTelefono = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VTelefono"
        __ctrl.ControlToValidate = "CTelefono"
        __ctrl.ErrorMessage = "555-000-00-00"
        ' Only digits and hyphens pass. For example, 555-000-00-00 and 5550000000 pass, while
        ' (555) 000 fails.
        __ctrl.ValidationExpression = "((-)*\d*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCURP() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CCURP = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CCURP"
        __ctrl.Columns = 15
        __ctrl.MaxLength = 18
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRECURP() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.RECURP = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RECURP"
        __ctrl.ControlToValidate = "CCURP"
        ' The error text shows a sample of the expected shape rather than a description of the
        ' rule.
        __ctrl.ErrorMessage = "ABCD800101HDFXXX09"
        ' \w accepts letters, digits and underscore only. There is no required validator, so CURP
        ' may be left empty.
        __ctrl.ValidationExpression = "\w*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFax() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CFax = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFax"
        __ctrl.Columns = 15
        __ctrl.MaxLength = 15
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRFax() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator
        __ctrl = New RequiredFieldValidator()
        Me.RFax = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        ' Unlike CURP, fax is required, so an empty box shows the asterisk even though the format
        ' check would let it through.
        __ctrl.ID = "RFax"
        __ctrl.ControlToValidate = "CFax"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVFax() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator
        __ctrl = New RegularExpressionValidator()
        Me.VFax = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFax"
        __ctrl.ControlToValidate = "CFax"
        __ctrl.ErrorMessage = "555-000-00-00"
        ' Fax uses the same digits-and-hyphens rule as the phone box, with the same sample as its
        ' message.
        __ctrl.ValidationExpression = "((-)*\d*)*"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCEmail() As TextBox
        Dim __ctrl As TextBox
        __ctrl = New TextBox()
        Me.CEmail = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CEmail"
        __ctrl.MaxLength = 70
        ' Email has no validator at all, so any text up to 70 characters, or none, is accepted.
        __ctrl.TabIndex = 14
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnAceptar() As Button
        Dim __ctrl As Button
        __ctrl = New Button()
        Me.BtnAceptar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnAceptar"
        ' Both buttons use the same fixed width of seventy pixels so that they line up side by
        ' side in the last cell.
        __ctrl.Width = New Unit(70.0R, UnitType.Pixel)
        ' Aceptar keeps CausesValidation at its default of True. The browser holds the post while
        ' any validator fails, and on the server Page.IsValid reflects the same checks.
        __ctrl.Text = "Aceptar"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnCancelar() As Button
        Dim __ctrl As Button
        __ctrl = New Button()
        Me.BtnCancelar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnCancelar"
        __ctrl.Width = New Unit(70.0R, UnitType.Pixel)
        __ctrl.Text = "Cancelar"
        ' Cancel skips validation, so it posts back even when required fields are empty or
        ' invalid.
        __ctrl.CausesValidation = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the single form, adds all thirty-nine children in a fixed order and replaces the
    ''' form's default rendering with __Renderforma.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlforma() As HtmlForm
        Dim __ctrl As HtmlForm
        __ctrl = New HtmlForm()
        Me.forma = __ctrl
        __ctrl.ID = "forma"
        ' The page script refers to the form by this name in document.forma.submit(), written in
        ' __Renderforma. Changing the name means that call no longer finds the form.
        __ctrl.Name = "forma"
        ' subm() is written in the page head as an empty function; the form's onsubmit needs that
        ' definition to exist.
        CType(__ctrl, IAttributeAccessor).SetAttribute("onsubmit", "subm();")
        ' The order in which children are added fixes their Controls indexes, and __Renderforma
        ' uses those fixed indexes: 0 Titulo, 1 CNumUsuario, 2 LUsuario, 3-5 razon social, 6-8
        ' siglas, 9-11 direccion, 12-14 ciudad, 15-17 colonia, 18-19 estado, 20-22 codigo postal,
        ' 23-27 RFC, 28-30 telefono, 31-32 CURP, 33-35 fax, 36 email, 37-38 buttons. Adding,
        ' removing or moving one control here shifts every later index there.
        Dim ctlTitulo As Label = Me.__BuildControlTitulo()
        ' AddParsedSubObject appends each control to the form's Controls collection in call order,
        ' which produces the fixed indexes listed above.
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(ctlTitulo)
        Dim ctlCNumUsuario As TextBox = Me.__BuildControlCNumUsuario()
        __parser.AddParsedSubObject(ctlCNumUsuario)
        Dim ctlLUsuario As Label = Me.__BuildControlLUsuario()
        __parser.AddParsedSubObject(ctlLUsuario)
        Dim ctlCRazonSocial As TextBox = Me.__BuildControlCRazonSocial()
        __parser.AddParsedSubObject(ctlCRazonSocial)
        Dim ctlRRazonSocial As RequiredFieldValidator = Me.__BuildControlRRazonSocial()
        __parser.AddParsedSubObject(ctlRRazonSocial)
        Dim ctlVRazonSocial As RegularExpressionValidator = Me.__BuildControlVRazonSocial()
        __parser.AddParsedSubObject(ctlVRazonSocial)
        Dim ctlCSiglas As TextBox = Me.__BuildControlCSiglas()
        __parser.AddParsedSubObject(ctlCSiglas)
        Dim ctlRSiglas As RequiredFieldValidator = Me.__BuildControlRSiglas()
        __parser.AddParsedSubObject(ctlRSiglas)
        Dim ctlVSiglas As RegularExpressionValidator = Me.__BuildControlVSiglas()
        __parser.AddParsedSubObject(ctlVSiglas)
        Dim ctlCDireccion As TextBox = Me.__BuildControlCDireccion()
        __parser.AddParsedSubObject(ctlCDireccion)
        Dim ctlRDireccion As RequiredFieldValidator = Me.__BuildControlRDireccion()
        __parser.AddParsedSubObject(ctlRDireccion)
        Dim ctlVDireccion As RegularExpressionValidator = Me.__BuildControlVDireccion()
        __parser.AddParsedSubObject(ctlVDireccion)
        Dim ctlCCiudad As TextBox = Me.__BuildControlCCiudad()
        __parser.AddParsedSubObject(ctlCCiudad)
        Dim ctlRCiudad As RequiredFieldValidator = Me.__BuildControlRCiudad()
        __parser.AddParsedSubObject(ctlRCiudad)
        Dim ctlVCiudad As RegularExpressionValidator = Me.__BuildControlVCiudad()
        __parser.AddParsedSubObject(ctlVCiudad)
        Dim ctlCColonia As TextBox = Me.__BuildControlCColonia()
        __parser.AddParsedSubObject(ctlCColonia)
        Dim ctlRColonia As RequiredFieldValidator = Me.__BuildControlRColonia()
        __parser.AddParsedSubObject(ctlRColonia)
        Dim ctlVColonia As RegularExpressionValidator = Me.__BuildControlVColonia()
        __parser.AddParsedSubObject(ctlVColonia)
        Dim ctlCEstado As DropDownList = Me.__BuildControlCEstado()
        __parser.AddParsedSubObject(ctlCEstado)
        Dim ctlREstado As RequiredFieldValidator = Me.__BuildControlREstado()
        __parser.AddParsedSubObject(ctlREstado)
        Dim ctlCCodigoPostal As TextBox = Me.__BuildControlCCodigoPostal()
        __parser.AddParsedSubObject(ctlCCodigoPostal)
        Dim ctlRCodigoPostal As RequiredFieldValidator = Me.__BuildControlRCodigoPostal()
        __parser.AddParsedSubObject(ctlRCodigoPostal)
        Dim ctlVCodigoPostal As RegularExpressionValidator = Me.__BuildControlVCodigoPostal()
        __parser.AddParsedSubObject(ctlVCodigoPostal)
        Dim ctlCRFC As TextBox = Me.__BuildControlCRFC()
        __parser.AddParsedSubObject(ctlCRFC)
        Dim ctlCRFC2 As TextBox = Me.__BuildControlCRFC2()
        __parser.AddParsedSubObject(ctlCRFC2)
        Dim ctlRRFC As RequiredFieldValidator = Me.__BuildControlRRFC()
        __parser.AddParsedSubObject(ctlRRFC)
        Dim ctlVRFC As RegularExpressionValidator = Me.__BuildControlVRFC()
        __parser.AddParsedSubObject(ctlVRFC)
        Dim ctlVRFC2 As RegularExpressionValidator = Me.__BuildControlVRFC2()
        __parser.AddParsedSubObject(ctlVRFC2)
        Dim ctlCTelefono As TextBox = Me.__BuildControlCTelefono()
        __parser.AddParsedSubObject(ctlCTelefono)
        Dim ctlRTelefono As RequiredFieldValidator = Me.__BuildControlRTelefono()
        __parser.AddParsedSubObject(ctlRTelefono)
        Dim ctlVTelefono As RegularExpressionValidator = Me.__BuildControlVTelefono()
        __parser.AddParsedSubObject(ctlVTelefono)
        Dim ctlCCURP As TextBox = Me.__BuildControlCCURP()
        __parser.AddParsedSubObject(ctlCCURP)
        Dim ctlRECURP As RegularExpressionValidator = Me.__BuildControlRECURP()
        __parser.AddParsedSubObject(ctlRECURP)
        Dim ctlCFax As TextBox = Me.__BuildControlCFax()
        __parser.AddParsedSubObject(ctlCFax)
        Dim ctlRFax As RequiredFieldValidator = Me.__BuildControlRFax()
        __parser.AddParsedSubObject(ctlRFax)
        Dim ctlVFax As RegularExpressionValidator = Me.__BuildControlVFax()
        __parser.AddParsedSubObject(ctlVFax)
        Dim ctlCEmail As TextBox = Me.__BuildControlCEmail()
        __parser.AddParsedSubObject(ctlCEmail)
        Dim ctlBtnAceptar As Button = Me.__BuildControlBtnAceptar()
        __parser.AddParsedSubObject(ctlBtnAceptar)
        Dim ctlBtnCancelar As Button = Me.__BuildControlBtnCancelar()
        __parser.AddParsedSubObject(ctlBtnCancelar)
        ' With a render delegate set, children are not rendered in their default order. Only the
        ' controls that __Renderforma renders by index appear, at the places it writes them.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Renderforma))
        Return __ctrl
    End Function

    ''' <summary>
    ''' This writes the hidden fields, the optional script and the whole data-entry table. Each
    ''' validator is rendered right after its box so its message appears next to the field.
    ''' </summary>
    Private Sub __Renderforma(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & vbTab & vbTab & vbTab)
        ' Request(name) looks the key up in the query string, then the form, cookies and server
        ' variables. Each hidden field echoes whichever source has the key first.
        __w.Write("<input type=""hidden"" name=""CSobreNombre"" value=""")
        ' HtmlAttributeEncode turns quotes, '&' and '<' into entities, so the posted value stays
        ' inside the value attribute. The three hidden fields carry the request values over to the
        ' next post.
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("CSobreNombre")))
        __w.Write("""> " & vbCrLf & "<input type=""hidden"" name=""CClave"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("CClave")))
        __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""NumEs"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Me.Request("NumEs")))
        __w.Write(""">" & vbCrLf)
        ' When the session holds no positive user number, a script block taken from the string
        ' resource is written. It is completed with Session("Action") and "&Bandera=1".
        If Me.Session("Usuario_GARRETEC") <= 0 Then
            ' The slice opens the script. The session value is written as is between it and the
            ' tail below, so the three pieces form one script block.
            Me.WriteUTF8ResourceString(__w, 25689, 707, True)
            __w.Write(Me.Session("Action"))
            __w.Write("&Bandera=1""" & vbTab & vbCrLf & vbTab & vbTab & "document.forma.submit();" & vbTab & vbTab & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "else" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "location='/garretec/comunes/salir.asp';" & vbCrLf & vbTab & "}*/" & vbCrLf & vbTab & "</script>" & vbCrLf)
        End If
        ' Outer layout table. It holds the title row, then a row whose cell contains the hidden
        ' user box, the blue header with the user label, and the nested data table.
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
        ' Index 0 is the Titulo label, placed in the centered first cell.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        ' Index 1 is CNumUsuario. Because it is invisible, it writes nothing here, and only the
        ' horizontal rule remains.
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""TablaSecAzul"" cellSpacing=""0"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr bgColor=""#000099"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Datos Generales</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td width=""20%"">Usuario:" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        ' Index 2 is LUsuario, shown beside Usuario: in the blue header row.
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""2"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""TablaAncha"" id=""T1"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Raz�n Social</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' Indexes 3, 4 and 5 are the razón social box, its required validator and its pattern
        ' validator. The same box-then-validators triple repeats for most fields that follow.
        parameterContainer.Controls(3).RenderControl(__w)
        parameterContainer.Controls(4).RenderControl(__w)
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Nombre Corto</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 6 to 8 are the short-name box and its two validators.
        parameterContainer.Controls(6).RenderControl(__w)
        parameterContainer.Controls(7).RenderControl(__w)
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Direcci�n</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' Indexes 9 to 11 are the address box and its validators.
        parameterContainer.Controls(9).RenderControl(__w)
        parameterContainer.Controls(10).RenderControl(__w)
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Ciudad</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 12 to 14 are the city box and its validators.
        parameterContainer.Controls(12).RenderControl(__w)
        parameterContainer.Controls(13).RenderControl(__w)
        parameterContainer.Controls(14).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Colonia</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>")
        ' Indexes 15 to 17 are the colonia box and its validators.
        parameterContainer.Controls(15).RenderControl(__w)
        parameterContainer.Controls(16).RenderControl(__w)
        parameterContainer.Controls(17).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Estado</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Only two controls appear here, the state list and its required validator, because the
        ' list has no pattern validator.
        parameterContainer.Controls(18).RenderControl(__w)
        parameterContainer.Controls(19).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>C�digo Postal</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 20 to 22 are the postal code box and its validators.
        parameterContainer.Controls(20).RenderControl(__w)
        parameterContainer.Controls(21).RenderControl(__w)
        parameterContainer.Controls(22).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>RFC</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' The RFC cell holds five children in build order: CRFC, CRFC2, RRFC, VRFC and VRFC2. Both
        ' boxes appear first, and all three messages follow them.
        parameterContainer.Controls(23).RenderControl(__w)
        parameterContainer.Controls(24).RenderControl(__w)
        parameterContainer.Controls(25).RenderControl(__w)
        parameterContainer.Controls(26).RenderControl(__w)
        parameterContainer.Controls(27).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Tel�fono</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 28 to 30 are the phone box and its validators.
        parameterContainer.Controls(28).RenderControl(__w)
        parameterContainer.Controls(29).RenderControl(__w)
        parameterContainer.Controls(30).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>CURP</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' CURP has two children, the box and its pattern validator, because it has no required
        ' check.
        parameterContainer.Controls(31).RenderControl(__w)
        parameterContainer.Controls(32).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Fax</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 33 to 35 are the fax box and its validators.
        parameterContainer.Controls(33).RenderControl(__w)
        parameterContainer.Controls(34).RenderControl(__w)
        parameterContainer.Controls(35).RenderControl(__w)
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>Email</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & "                                                ")
        ' Index 36 is the email box alone, as it has no validators.
        parameterContainer.Controls(36).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""4"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD></TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD></TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD></TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<TD>")
        ' Indexes 37 and 38 are the Aceptar and Cancelar buttons, separated by a non-breaking
        ' space in the last cell of the row.
        parameterContainer.Controls(37).RenderControl(__w)
        __w.Write("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        parameterContainer.Controls(38).RenderControl(__w)
        ' Closes the nested data table, the outer cells and the layout table in the reverse order
        ' of their opening.
        __w.Write("</TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab)
    End Sub

    ''' <summary>
    ''' Builds the form and its children and hooks the page-level render delegate.
    ''' FrameworkInitialize calls it with the page itself as __ctrl.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As facturacion_alta_empresa_facturacion_aspx)
        ' Culture is applied before any control is created, so anything set while building sees
        ' the request's culture.
        Me.InitializeCulture()
        Dim ctlforma As HtmlForm = Me.__BuildControlforma()
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The form becomes the page's only parsed child. It therefore sits at Controls index 0,
        ' which __Render__control1 relies on.
        __parser.AddParsedSubObject(ctlforma)
        ' The page is rendered by __Render__control1, which writes the head and menu before the
        ' form.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' This builds the head and the permission-dependent top menu, then renders the form. The
    ''' permission query runs on every render, including postbacks.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' The head opens with the stylesheet link and the title before the first resource slice is
        ' written.
        __w.Write(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & vbTab & vbTab)
        __w.Write("<title>.:Control Volumetrico:.</title>")
        Me.WriteUTF8ResourceString(__w, 26396, 334, True)
        ' The flags are untyped Objects that start as Nothing. Comparing Nothing with True yields
        ' False, so a permission that was never found leaves its menu entry out.
        Dim total_general, reportecrm, reportegenerales, Comentarios, usuarios, Conn, facturacion_1por, ncbitacora, Fact_Mantto, talonario, reporte53, caiveh, totalizadores, ventasc, CTipoPuntoVenta, puntos_venta, ReportesP, Caratula As Object
        ' rs, rsConfig and Consulta are declared as Object here too, so every call on the
        ' recordsets is late bound and resolved on the COM objects at run time.
        Dim Facturacion, Series, reporte_productos, recepcion, modo_operacion, modo_venta, rs, rsConfig, autoservicio, Reimpresion_Tickets, FE_PreEmision, reimpresion, reportistica, tanques58, Consulta, Monitoreo As Object
        'Inicio Leer las opciones de autorizacion
        If IsNumeric(Me.Session("Usuario_GARRETEC")) Then
            ' The three COM objects are created only when there is a user number to query with.
            Conn = Me.Server.CreateObject("Adodb.Connection")
            rs = Me.Server.CreateObject("Adodb.Recordset")
            rsConfig = Me.Server.CreateObject("Adodb.recordset")
            ' The connection string comes from application state, which all requests share.
            Conn.ConnectionString = Me.Application("ConexionAsp")
            ' Open happens before the Try. By the time the Finally runs, Conn is open, so the
            ' Conn.Close there has an open connection to close.
            Conn.Open()
            Try
                ' The left outer join gives one row per option granted to the user. A user with no
                ' options still yields one row, with Opcion NULL, so every Find misses. IsNumeric
                ' above guarantees CDbl does not throw here. PumpNumberEnabler is the same count on
                ' every row.
                Consulta = "Select Opcion , PumpNumberEnabler=(Select Count(*) From TPosCarga Where PumpNumberEnabler > 0) From TUsuariosGarretec left outer join TOpcionesAut on TUsuariosGarretec.NumUsuarioGarretec = TOpcionesAut.NumUsuario Where NumUsuarioGarretec = " & CDbl(Me.Session("Usuario_GARRETEC"))
                ' CursorType 2 is adOpenDynamic and LockType 3 is adLockOptimistic; a dynamic cursor
                ' supports Find with a bookmark start.
                rs.Open(Consulta, Conn, 2, 3)
                ' Each Find starts at the first record (Start 1 is adBookmarkFirst), searches forward
                ' (SearchDirection 1) and skips none (SkipRecords 0). The result never depends on the
                ' previous Find, so the order of these checks does not matter. When no row has the
                ' option, the recordset is left at EOF and the flag stays unset.
                rs.Find("opcion=11", 0, 1, 1)
                ' EOF after Find means no row carries this option. Any other position means the
                ' user has it.
                If Not rs.EOF Then
                    CTipoPuntoVenta = True
                End If
                rs.Find("opcion=12", 0, 1, 1)
                If Not rs.eof Then
                    totalizadores = True
                End If
                rs.Find("opcion=13", 0, 1, 1)
                If Not rs.eof Then
                    usuarios = True
                End If
                rs.Find("opcion=14", 0, 1, 1)
                If Not rs.eof Then
                    ncbitacora = True
                End If
                rs.Find("opcion=41", 0, 1, 1)
                If Not rs.eof Then
                    puntos_venta = True
                End If
                rs.Find("opcion=42", 0, 1, 1)
                If Not rs.eof Then
                    ventasc = True
                End If
                rs.Find("opcion=43", 0, 1, 1)
                If Not rs.eof Then
                    talonario = True
                End If
                rs.Find("opcion=51", 0, 1, 1)
                If Not rs.eof Then
                    caiveh = True
                End If
                rs.Find("opcion=53", 0, 1, 1)
                If Not rs.eof Then
                    reporte53 = True
                End If
                rs.Find("opcion=55", 0, 1, 1)
                If Not rs.eof Then
                    reportecrm = True
                End If
                rs.Find("opcion=57", 0, 1, 1)
                If Not rs.eof Then
                    reportistica = True
                End If
                rs.Find("opcion=63", 0, 1, 1)
                If Not rs.eof Then
                    tanques58 = True
                End If
                ' Option 67 also copies the PumpNumberEnabler count from the found row into
                ' autoservicio. Every row carries the same count, so the row Find stops on does
                ' not change the value.
                rs.Find("opcion=67", 0, 1, 1)
                If Not rs.eof Then
                    total_general = True
                    autoservicio = rs("PumpNumberEnabler").Value
                End If
                rs.Find("opcion=69", 0, 1, 1)
                If Not rs.eof Then
                    recepcion = True
                End If
                rs.Find("opcion=71", 0, 1, 1)
                If Not rs.eof Then
                    modo_operacion = True
                End If
                rs.Find("opcion=73", 0, 1, 1)
                If Not rs.eof Then
                    modo_venta = True
                End If
                rs.Find("opcion=75", 0, 1, 1)
                If Not rs.eof Then
                    reporte_productos = True
                End If
                rs.Find("opcion=77", 0, 1, 1)
                If Not rs.eof Then
                    Facturacion = True
                End If
                rs.Find("opcion=79", 0, 1, 1)
                If Not rs.eof Then
                    Series = True
                End If
                rs.Find("opcion=83", 0, 1, 1)
                If Not rs.eof Then
                    reimpresion = True
                End If
                rs.Find("opcion=89", 0, 1, 1)
                If Not rs.eof Then
                    Fact_Mantto = True
                End If
                rs.Find("opcion=91", 0, 1, 1)
                If Not rs.eof Then
                    facturacion_1por = True
                End If
                rs.Find("opcion=101", 0, 1, 1)
                If Not rs.eof Then
                    FE_PreEmision = True
                End If
                rs.Find("opcion=139", 0, 1, 1)
                If Not rs.eof Then
                    Monitoreo = True
                End If
                rs.Find("opcion=103", 0, 1, 1)
                If Not rs.eof Then
                    Caratula = True
                End If
                rs.Find("opcion=105", 0, 1, 1)
                If Not rs.eof Then
                    Reimpresion_Tickets = True
                End If
                rs.Find("opcion=107", 0, 1, 1)
                If Not rs.eof Then
                    ReportesP = True
                End If
                rs.Find("opcion=109", 0, 1, 1)
                If Not rs.eof Then
                    Comentarios = True
                End If
                rs.Find("opcion=110", 0, 1, 1)
                If Not rs.eof Then
                    reportegenerales = True
                End If
                ' The permissions recordset is closed before the configuration query opens on the same
                ' connection.
                rs.Close()
                ' SQL SUBSTRING is 1-based, so FE is the 13th character of Valor. A Valor shorter than
                ' 13 characters gives an empty string and leaves invoicing off. Top 1 means the loop
                ' below runs at most once.
                Consulta = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
                ' Set before the query so that a missing CodigoProducto row leaves electronic
                ' invoicing off. In that case MetodoFacturacionE keeps whatever the session already
                ' held.
                Me.Session("FacturacionElectronica") = "0"
                rsConfig.Open(Consulta, Conn, 2, 3)
                Do While Not rsConfig.EOF
                    ' Only '1' and '2' enable electronic invoicing. '1' also sets the method to
                    ' BUZONFISCAL, '2' leaves the method empty, and any other character turns
                    ' invoicing off and clears the method.
                    If rsConfig("FE").Value = "1" Or rsConfig("FE").Value = "2" Then
                        Me.Session("FacturacionElectronica") = "1"
                        If rsConfig("FE").Value = "1" Then
                            Me.Session("MetodoFacturacionE") = "BUZONFISCAL"
                        Else
                            Me.Session("MetodoFacturacionE") = ""
                        End If
                    Else
                        Me.Session("FacturacionElectronica") = "0"
                        Me.Session("MetodoFacturacionE") = ""
                    End If
                    ' MoveNext goes to EOF after the single row, which ends the loop.
                    rsConfig.movenext()
                Loop
                ' Closed here on the normal path. Its State is then no longer 1, so the Finally
                ' skips it.
                rsConfig.close()
            Finally
                ' State 1 is adStateOpen. These checks close whichever recordset an exception left
                ' open and skip those the normal path already closed.
                If rs.State = 1 Then rs.Close()
                If rsConfig.State = 1 Then rsConfig.close()
                ' The connection is closed both on the normal path and after an exception inside
                ' the Try.
                Conn.Close()
            End Try
        End If
        'Fin leer las opciones de autorizacion
        Me.WriteUTF8ResourceString(__w, 26730, 2494, False)
        ' Each menu entry is written only when its permission flag was found for the user.
        If Caratula = True Then
            __w.Write(vbCrLf & "aI(""text=Existencias;url=/garretec/tanques/existencias/existencia.aspx;"");" & vbCrLf & "aI(""text=Existencia a una Fecha;url=/garretec/tanques/existencias/existencia_auna_fecha.aspx;"");" & vbCrLf)
        End If
        ' Reimpresion_Tickets comes from option 105 and gates the Recepciones entry.
        If Reimpresion_Tickets = True Then
            __w.Write(vbCrLf & "aI(""text=Recepciones;url=/garretec/tanques/recepciones/recepcion.aspx;"");" & vbCrLf)
        End If
        ' This is written for every user: a separator, Cerrar Session and Salir. The string then
        ' closes the current menu block and opens the Reportes block, which the next two
        ' conditional entries join.
        __w.Write(vbCrLf & "aI(""text=---------;url=;"");" & vbCrLf & "aI(""text=Cerrar Session;url=/garretec/garretec.aspx?abandon=1;"");" & vbCrLf & "aI(""text=Salir;url=/garretec/comunes/salir.asp;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Reportes"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        ' reportistica is option 57 and tanques58 is option 63. tanques58 also gates a second
        ' entry further down.
        If reportistica = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Generales;url=/garretec/dispensarios/reporte_ventas.aspx;"");" & vbCrLf)
        End If
        If tanques58 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Personalizados;url=/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        ' Another fixed slice of the menu script. The conditional entries after it are written in
        ' the order shown.
        Me.WriteUTF8ResourceString(__w, 29224, 446, True)
        ' reportegenerales (option 110) gates Capturar Recepciones, recepcion (option 69) gates
        ' Productos, talonario (option 43) gates Usuarios, and facturacion_1por (option 91) gates
        ' Registro Bitacora.
        If reportegenerales = True Then
            __w.Write(vbCrLf & "aI(""text=Capturar Recepciones;url=/garretec/tanques/adminrecepciones/admin_recep.aspx;"");" & vbCrLf)
        End If
        If recepcion = True Then
            __w.Write(vbCrLf & "aI(""text=Productos;url=/garretec/gasolinera/productos/listar_productos.aspx;"");" & vbCrLf)
        End If
        If talonario = True Then
            __w.Write(vbCrLf & "aI(""text=Usuarios;url=/garretec/usuarios/listar_usuarios.aspx;"");" & vbCrLf)
        End If
        If facturacion_1por = True Then
            __w.Write(vbCrLf & "aI(""text=Registro Bitacora;url=/garretec/gasolinera/registrobitacora/reg_bitacora.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 29670, 306, True)
        ' Comentarios is option 109 and gates Recepcion Manual.
        If Comentarios = True Then
            __w.Write(vbCrLf & "aI(""text=Recepcion Manual;url=/garretec/tanques/adminrecepciones/recepcion_nueva.aspx;"");" & vbCrLf)
        End If
        If tanques58 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Perzonalizados;url=/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx;"");" & vbCrLf)
        End If
        ' Option 91 gates a whole resource slice here rather than a single literal entry. It also
        ' gates two more entries in the invoicing part below.
        If facturacion_1por = True Then
            Me.WriteUTF8ResourceString(__w, 29976, 672, True)
        End If
        Me.WriteUTF8ResourceString(__w, 30648, 860, True)
        ' reporte53 (option 53) adds an entry that opens the cortesturno submenu by name instead
        ' of pointing at a url.
        If reporte53 = True Then
            __w.Write(vbCrLf & "aI(""showmenu=cortesturno;text=Cortes de Turno;"");" & vbCrLf)
        End If
        ' ReportesP is option 107, reportecrm is option 55, modo_operacion is option 71 and
        ' modo_venta is option 73.
        If ReportesP = True Then
            __w.Write(vbCrLf & "aI(""text=Estado de Dispensarios;url=/garretec/dispensarios/estado_dispensarios.aspx;"");" & vbCrLf & vbTab)
        End If
        If reportecrm = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio de Precios;url=/garretec/gasolinera/cambiosprecio/listar_cambios_precio.aspx;"");" & vbCrLf)
        End If
        If modo_operacion = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Operacion;url=/garretec/gasolinera/modooperacion/listar_modo_operacion.aspx;"");" & vbCrLf)
        End If
        If modo_venta = True Then
            __w.Write(vbCrLf & "aI(""text=Cambio Modo Venta;url=/garretec/gasolinera/modooperacion/listar_modo_venta.aspx;"");" & vbCrLf)
        End If
        ' Pantalla de Operacion and Ventas Manuales are written for every user, with or without a
        ' session user number.
        __w.Write(vbCrLf & "aI(""text=Pantalla de Operacion;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx;"");" & vbCrLf & "aI(""text=Ventas Manuales;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        ' Monitoreo is option 139, and FE_PreEmision is option 101.
        If Monitoreo = True Then
            __w.Write(" " & vbCrLf & "aI(""text=Transaccion de Pago Electronico;url=/garretec/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx;"");" & vbCrLf)
        End If
        If FE_PreEmision = True Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/garretec/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        ' Both sides are evaluated, because And does not short-circuit. With option 67 and a count
        ' of 0, the entry is written. With a count of 3, it is not. Without option 67,
        ' total_general = True is False, so autoservicio being Nothing does not matter.
        If autoservicio = 0 And total_general = True Then
            __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/garretec/comunes/abrir_autoservicio.htm;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 31508, 354, True)
        ' Series (option 79) gates entries in two checks: the two quick-invoice entries here and
        ' the monthly report entry below.
        If Series = True Then
            __w.Write(vbCrLf & "aI(""text=Facturacion Rapida;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=1;"");" & vbCrLf & "aI(""text=Facturacion Porciento;url=/garretec/facturacion/cobrar1porciento/cobrar1porciento.aspx;"");" & vbCrLf)
        End If
        ' reporte_productos is option 75 and gates Facturacion Tickets.
        If reporte_productos = True Then
            __w.Write(vbCrLf & "aI(""text=Facturacion Tickets;url=/garretec/facturacion/listar_empresas_factura.aspx?opcion=2;"");" & vbCrLf)
        End If
        If Series = True Then
            __w.Write(vbCrLf & " aI(""text=Reporte para Factura Mensual;url=/garretec/facturacion/factura_mensual/factura_mensual.aspx;"");" & vbCrLf & " ")
        End If
        ' reimpresion is option 83, and Fact_Mantto is option 89.
        If reimpresion = True Then
            __w.Write(vbTab & " " & vbCrLf & " aI(""text=ReImpresion Facturas;url=/garretec/facturacion/reimpresion.aspx;"");" & vbCrLf & " ")
        End If
        If Fact_Mantto = True Then
            __w.Write(vbCrLf & " aI(""text=Mantenimiento Facturas;url=/garretec/facturacion/listar_solo_facturas.aspx;"");" & vbCrLf & " aI(""text=Estatus Facturas Electronicas;url=/garretec/facturacion/estatus_factura_electronica.aspx;"");" & vbCrLf & " ")
        End If
        ' The series entry appears when any one of the three flags is set.
        If Series = True Or reporte_productos = True Or Facturacion = True Then
            ' For example, a user granted only option 77 sees Series de Facturas but none of the
            ' entries gated by options 75, 79, 83, 89 or 91.
            __w.Write(vbCrLf & " aI(""text=Series de Facturas;url=/garretec/facturacion/series_facturas.aspx;"");" & vbCrLf & " ")
        End If
        If facturacion_1por = True Then
            __w.Write(vbCrLf & " aI(""text=Formato de Facturas;url=/garretec/facturacion/formatos.aspx;"");" & vbCrLf & " aI(""text=Comentarios;url=/garretec/facturacion/comentarios.aspx;"");" & vbCrLf & " ")
        End If
        Me.WriteUTF8ResourceString(__w, 31862, 293, True)
        ' The menu script file is included after all menu statements have been written. The empty
        ' subm function follows it, and then the body opens.
        __w.Write(vbCrLf & vbTab & vbTab & "<SCRIPT language=""JavaScript"" src=""/garretec/js/MenuArriba/mmenu.js""></SCRIPT>" & vbCrLf & vbTab & vbTab & "<script>" & vbCrLf & vbTab & vbTab & "function subm()" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
        ' The last slice is written inside the body, just before the form.
        Me.WriteUTF8ResourceString(__w, 32155, 1085, True)
        ' Controls(0) is the form added in __BuildControlTree.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' The page framework calls this once per instance before any page event runs. Base setup comes
    ''' first, then the resource pointer, the control tree, the dependencies and request validation,
    ''' in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be in place before rendering, because every
        ' WriteUTF8ResourceString call reads a slice of this shared resource by offset and length.
        Me.SetStringResourcePointer(facturacion_alta_empresa_facturacion_aspx.__stringResource, 0)
        ' Building the tree here means every control exists, with its ID set, before view state
        ' and posted data are loaded into it.
        Me.__BuildControlTree(Me)
        ' Adds the shared wrapped list to this instance. The list itself was built once in the
        ' constructor.
        Me.AddWrappedFileDependencies(facturacion_alta_empresa_facturacion_aspx.__fileDependencies)
        ' Request validation is switched on before any value is read. Reading a posted value that
        ' contains markup, such as the Request fields echoed in __Renderforma, then raises an
        ' exception instead of returning the text.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' View state from this page is tied to this value, so it must stay the same for postbacks
        ' to be accepted.
        Return -1814835083
    End Function

    ''' <summary>
    ''' Because the class implements IHttpAsyncHandler, the runtime can enter through this pair.
    ''' AspCompatBeginProcessRequest runs the page on a single-threaded apartment thread, which
    ''' matches the AspCompat setting made in the constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Function BeginProcessRequest(ByVal context As HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    ''' <summary>
    ''' Receives the IAsyncResult returned by BeginProcessRequest and finishes the AspCompat
    ''' request.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    ''' <summary>
    ''' The synchronous entry point adds nothing of its own and hands the context straight to the
    ''' base page.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
