' Builds the fixed child controls of a report-condition user control: four panels of inputs and
' validators, a label and two text boxes. Each child is stored in a field inherited from
' condicion_reporte, so that class's code can reach it through a typed reference.
' FrameworkInitialize calls __BuildControlTree, which calls each panel method in turn, and each
' panel method calls its own child methods, so the order of calls is the order of output. Literal
' controls carry the HTML table markup around the controls: a tag opened in one literal is closed
' in a later one. Each new control is also handed to an optional trace helper that is looked up
' once by reflection and skipped when it is absent. All four panels start with Visible set to
' False, so none of them renders until something sets it to True.
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports garretec

Namespace ASP
''' <summary>
''' Concrete control type. Each method below stores the child it creates in a condicion_reporte
''' field and returns that same instance, so the field and the entry in the tree are one object.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class controles_condicion_reporte_ascx
   Inherits condicion_reporte

    ''' <summary>
    ''' Shared by all instances and set to True by the first instance that is constructed.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Resolved once, when the type is initialised. It stays Nothing when the helper assembly or
    ''' its SetTraceData method cannot be found, and then every trace call does nothing.
    ''' </summary>
    Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    <DebuggerNonUserCode()> _
    Public Sub New()
        ' Sets the app-relative path in the constructor so that relative URLs inside this control
        ' resolve against the controles folder before FrameworkInitialize builds the tree.
        Me.AppRelativeVirtualPath = "~/controles/condicion_reporte.ascx"
        If Not __initialized Then
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False stops the framework from wiring Page_Load-style handlers by method name, so
    ''' any handler in the base class must be attached explicitly, for example with a Handles
    ''' clause.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Looks up a public method on the optional trace helper type. Type.GetType is called with
    ''' throwOnError and ignoreCase both False, so a missing assembly gives Nothing instead of an
    ''' exception. GetMethod likewise returns Nothing for an unknown name, so callers must accept a
    ''' Nothing result.
    ''' </summary>
    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=2.3.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Forwards the argument array unchanged to the shared helper method. Every method below passes
    ''' the finished control, Nothing, two integers and a Boolean, and calls this only after all of
    ''' the control's properties are set.
    ''' </summary>
    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            ' Invoke with Nothing as the target calls the method as a shared (static) method. An
            ' exception thrown inside it reaches the caller wrapped in a
            ' TargetInvocationException.
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    ''' <summary>
    ''' Opening markup of the range panel: it starts a table, a row and the first cell, which later
    ''' literals close. The tabs and line breaks only shape the HTML source.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control2() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & "<TABLE>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 236, 33, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' First caption label of the range panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLDateTime1() As Label
        Dim ctrl As Label = New Label()
        Me.LDateTime1 = ctrl
        ' The page's stylesheet-theme skin is applied first, so the ID, CssClass and style set
        ' below override any skin value for the same property.
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ' Writes the inline style straight into the label's attribute collection through
        ' IAttributeAccessor, and it is rendered as given.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "LDateTime1"
        ctrl.CssClass = "Labels"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 269, 91, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the caption cell with the fixed text 'Inicial' and opens the cell that holds the
    ''' start date and start hour boxes.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("<FONT size=""2"">Inicial</FONT></TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 360, 49, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Start-date box. MaxLength 10 fits exactly one value in the dd-mm-aaaa form that the compare
    ''' validator's message asks for (2+1+2+1+4 characters); Columns 8 only sets the visible width.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCFechaInicial() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CFechaInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CFechaInicial"
        ctrl.Columns = 8
        ' MaxLength is rendered as a maxlength attribute and limits typing in the browser; the
        ' validators below are what check the value on the server.
        ctrl.MaxLength = 10
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 409, 88, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Whitespace between the date and hour boxes, so the two inputs render as separate inline
    ''' fields.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control4() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 497, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Start-hour box. MaxLength 4 matches the hhmm pattern enforced by REHoraInicial, for example
    ''' '0930'. Its ID must stay equal to the ControlToValidate strings that point at it.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCHoraInicial() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CHoraInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CHoraInicial"
        ' Columns only sets the display width; it does not limit how many characters are accepted.
        ctrl.Columns = 1
        ctrl.MaxLength = 4
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 503, 86, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Ends the start cell and opens the next cell, which holds the second caption label.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 589, 20, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Second caption label of the range panel, configured like LDateTime1.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLDateTime2() As Label
        Dim ctrl As Label = New Label()
        Me.LDateTime2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "LDateTime2"
        ctrl.CssClass = "Labels"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 609, 91, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Caption 'Final' for the end values, then the cell that holds the end-date and end-hour
    ''' boxes.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control6() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("<FONT size=""2"">Final</FONT></TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 700, 47, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' End-date box with the same 10-character limit as CFechaInicial, so both ends of the range
    ''' take the same format.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCFechaFinal() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CFechaFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CFechaFinal"
        ctrl.Columns = 8
        ctrl.MaxLength = 10
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 747, 86, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 833, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' End-hour box: four characters, checked by REHoraFinal.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCHoraFinal() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CHoraFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CHoraFinal"
        ctrl.Columns = 1
        ctrl.MaxLength = 4
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 839, 84, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the input row and opens a second row. Its first centred cell spans two columns and
    ''' holds the four start validators, so their messages appear below the inputs.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control8() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 923, 64, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Fails with '*' when CFechaInicial is empty or only whitespace. The compare and pattern
    ''' validators skip empty input, so this validator is what makes the start date mandatory.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlVFechaInicial() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VFechaInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "VFechaInicial"
        ctrl.ErrorMessage = "*"
        ' Names the text box by ID, resolved inside this user control. Renaming the box without
        ' updating this string makes the validator throw when it looks for its target.
        ctrl.ControlToValidate = "CFechaInicial"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 987, 142, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Whitespace that separates the validator messages in the same cell.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control9() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1129, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' The same required check, applied to the start hour.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlVHoraInicial() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VHoraInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "VHoraInicial"
        ctrl.ErrorMessage = "*"
        ctrl.ControlToValidate = "CHoraInicial"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1135, 140, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control10() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1275, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Checks the start date in two ways. With Type set to Date the text must first convert to a
    ''' date, and then it must be later than ValueToCompare. Either failure shows the format hint
    ''' 'dd-mm-aaaa'.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlREFechaInicial() As CompareValidator
        Dim ctrl As CompareValidator = New CompareValidator()
        Me.REFechaInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "REFechaInicial"
        ctrl.ErrorMessage = "dd-mm-aaaa"
        ctrl.ControlToValidate = "CFechaInicial"
        ' GreaterThan is strict, so a date equal to ValueToCompare is rejected, as is any earlier
        ' date.
        ctrl.Operator = ValidationCompareOperator.GreaterThan
        ctrl.ValueToCompare = "01-01-2003"
        ctrl.Type = ValidationDataType.Date
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1281, 203, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' A non-breaking space keeps the date message and the hour message apart when both are shown.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control11() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1484, 12, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Start-hour format check. The first group allows hours 00 to 23 and the second minutes 00 to
    ''' 59, and the match must cover the whole text. So '0930' and '2359' pass, '2400' fails on the
    ''' hour group and '0960' fails on the minute group.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlREHoraInicial() As RegularExpressionValidator
        Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.REHoraInicial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "REHoraInicial"
        ctrl.ErrorMessage = "hhmm"
        ctrl.ControlToValidate = "CHoraInicial"
        ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1496, 241, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Ends the start-validator cell and opens a second two-column cell in the same row for the end
    ''' validators.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control12() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1737, 47, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Required check for the end date, paired with REFechaFinal in the same way VFechaInicial is
    ''' paired with REFechaInicial.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlVFechaFinal() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VFechaFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "VFechaFinal"
        ctrl.ErrorMessage = "*"
        ctrl.ControlToValidate = "CFechaFinal"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1784, 138, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control13() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1922, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Required check for the end hour.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlVHoraFinal() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VHoraFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "VHoraFinal"
        ctrl.ErrorMessage = "*"
        ctrl.ControlToValidate = "CHoraFinal"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1928, 136, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control14() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2064, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' The end date gets the same convert-and-later-than rule as the start date. Each date is
    ''' checked on its own; no validator here compares one with the other.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlREFechaFinal() As CompareValidator
        Dim ctrl As CompareValidator = New CompareValidator()
        Me.REFechaFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "REFechaFinal"
        ctrl.ErrorMessage = "dd-mm-aaaa"
        ctrl.ControlToValidate = "CFechaFinal"
        ctrl.Operator = ValidationCompareOperator.GreaterThan
        ctrl.ValueToCompare = "01-01-2003"
        ctrl.Type = ValidationDataType.Date
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2070, 199, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control15() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2269, 12, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' The same hhmm pattern as the start hour. The pattern string appears three times in this
    ''' control, so a change to the allowed format has to be made in each copy.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlREHoraFinal() As RegularExpressionValidator
        Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.REHoraFinal = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "REHoraFinal"
        ctrl.ErrorMessage = "hhmm"
        ctrl.ControlToValidate = "CHoraFinal"
        ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2281, 237, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the validator cell, the row and the table opened by the range panel's first literal.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control16() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2518, 27, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Range panel: creates the panel, hides it, then adds its children in render order. The table
    ''' tags are split across the literals and only balance when this order is kept; moving a
    ''' control changes which cell it renders in.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlPanelFechasBetween() As Panel
        Dim ctrl As Panel = New Panel()
        Me.PanelFechasBetween = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "PanelFechasBetween"
        ' A hidden panel renders nothing, and validators inside a hidden parent count as valid, so
        ' this panel's checks only apply once it is made visible.
        ctrl.Visible = False
        ' Children are added through IParserAccessor, the same entry point used for parsed markup,
        ' and each one is appended to the panel's Controls collection.
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControl__control2())
        parser.AddParsedSubObject(Me.__BuildControlLDateTime1())
        parser.AddParsedSubObject(Me.__BuildControl__control3())
        parser.AddParsedSubObject(Me.__BuildControlCFechaInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control4())
        parser.AddParsedSubObject(Me.__BuildControlCHoraInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control5())
        parser.AddParsedSubObject(Me.__BuildControlLDateTime2())
        parser.AddParsedSubObject(Me.__BuildControl__control6())
        parser.AddParsedSubObject(Me.__BuildControlCFechaFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control7())
        parser.AddParsedSubObject(Me.__BuildControlCHoraFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control8())
        parser.AddParsedSubObject(Me.__BuildControlVFechaInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control9())
        parser.AddParsedSubObject(Me.__BuildControlVHoraInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control10())
        parser.AddParsedSubObject(Me.__BuildControlREFechaInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control11())
        parser.AddParsedSubObject(Me.__BuildControlREHoraInicial())
        parser.AddParsedSubObject(Me.__BuildControl__control12())
        parser.AddParsedSubObject(Me.__BuildControlVFechaFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control13())
        parser.AddParsedSubObject(Me.__BuildControlVHoraFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control14())
        parser.AddParsedSubObject(Me.__BuildControlREFechaFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control15())
        parser.AddParsedSubObject(Me.__BuildControlREHoraFinal())
        parser.AddParsedSubObject(Me.__BuildControl__control16())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 170, 2387, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Line break between the range panel and the single-date panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control17() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2557, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Opens the table, row and first cell of the single-date panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control18() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & "<TABLE>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2627, 33, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Caption label of the single-date panel, styled like the range labels.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLDateTime() As Label
        Dim ctrl As Label = New Label()
        Me.LDateTime = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "LDateTime"
        ctrl.CssClass = "Labels"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2660, 90, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control19() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2750, 20, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Single date box, limited to the same 10 characters as the range dates.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCFecha() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CFecha = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CFecha"
        ctrl.Columns = 8
        ctrl.MaxLength = 10
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2770, 81, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control20() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2851, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Single hour box, four characters for hhmm.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCHora() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CHora = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CHora"
        ctrl.Columns = 1
        ctrl.MaxLength = 4
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2857, 79, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the input row and opens a second row whose centred cell holds all four validators of
    ''' this panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control21() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2936, 64, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Required check for CFecha. Without it an empty date would pass, because the compare
    ''' validator ignores empty text.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlRequiredfieldvalidator1() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.Requiredfieldvalidator1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "Requiredfieldvalidator1"
        ctrl.ErrorMessage = "*"
        ctrl.ControlToValidate = "CFecha"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3000, 145, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control22() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3145, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Required check for CHora.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlRequiredfieldvalidator2() As RequiredFieldValidator
        Dim ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.Requiredfieldvalidator2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "Requiredfieldvalidator2"
        ctrl.ErrorMessage = "*"
        ctrl.ControlToValidate = "CHora"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3151, 144, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control23() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3295, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Applies the same date conversion and strict later-than rule as the range dates, this time to
    ''' CFecha.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlComparevalidator1() As CompareValidator
        Dim ctrl As CompareValidator = New CompareValidator()
        Me.Comparevalidator1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "Comparevalidator1"
        ctrl.ErrorMessage = "dd-mm-aaaa"
        ctrl.ControlToValidate = "CFecha"
        ctrl.Operator = ValidationCompareOperator.GreaterThan
        ctrl.ValueToCompare = "01-01-2003"
        ctrl.Type = ValidationDataType.Date
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3301, 199, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control24() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3500, 12, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' hhmm check for CHora: '0000' passes, and '123' fails because both two-digit groups are
    ''' required.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlRegularexpressionvalidator1() As RegularExpressionValidator
        Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.Regularexpressionvalidator1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "Regularexpressionvalidator1"
        ctrl.ErrorMessage = "hhmm"
        ctrl.ControlToValidate = "CHora"
        ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3512, 248, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the cell, row and table of the single-date panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control25() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3760, 27, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Single-date panel, built the same way as the range panel but with one date and one hour and
    ''' their four validators.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlPanelFechaMenorMayor() As Panel
        Dim ctrl As Panel = New Panel()
        Me.PanelFechaMenorMayor = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "PanelFechaMenorMayor"
        ctrl.Visible = False
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControl__control18())
        parser.AddParsedSubObject(Me.__BuildControlLDateTime())
        parser.AddParsedSubObject(Me.__BuildControl__control19())
        parser.AddParsedSubObject(Me.__BuildControlCFecha())
        parser.AddParsedSubObject(Me.__BuildControl__control20())
        parser.AddParsedSubObject(Me.__BuildControlCHora())
        parser.AddParsedSubObject(Me.__BuildControl__control21())
        parser.AddParsedSubObject(Me.__BuildControlRequiredfieldvalidator1())
        parser.AddParsedSubObject(Me.__BuildControl__control22())
        parser.AddParsedSubObject(Me.__BuildControlRequiredfieldvalidator2())
        parser.AddParsedSubObject(Me.__BuildControl__control23())
        parser.AddParsedSubObject(Me.__BuildControlComparevalidator1())
        parser.AddParsedSubObject(Me.__BuildControl__control24())
        parser.AddParsedSubObject(Me.__BuildControlRegularexpressionvalidator1())
        parser.AddParsedSubObject(Me.__BuildControl__control25())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2559, 1240, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Line break between the single-date panel and the text panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control26() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3799, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Opens the table, row and first cell of the text panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control27() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & "<TABLE>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3858, 33, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Caption label for the free-text input. Unlike the date labels, it has no inline style.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLChar() As Label
        Dim ctrl As Label = New Label()
        Me.LChar = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LChar"
        ctrl.CssClass = "Labels"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3891, 67, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control28() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3958, 20, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Free-text box. No length limit is set here.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCCharr() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CCharr = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CCharr"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3978, 54, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control29() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4032, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Checks the characters in CCharr. The pattern repeats a group built from its character class,
    ''' digits and whitespace, and the match must cover the whole text, so one disallowed character
    ''' anywhere fails the box with 'Error'. This panel has no required validator, so empty text
    ''' passes.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlVRazonSocial() As RegularExpressionValidator
        Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.VRazonSocial = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "VRazonSocial"
        ctrl.ErrorMessage = "Error"
        ctrl.ControlToValidate = "CCharr"
        ctrl.ValidationExpression = "([[a-zA-Z_,.\-������������#&@+0-9]*\d*\s*)*"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4038, 236, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the input row, adds a row holding only a non-breaking space, then closes the table.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control30() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & "</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4274, 96, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Text panel: caption, input and one pattern validator, added in markup order.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlPanelChar() As Panel
        Dim ctrl As Panel = New Panel()
        Me.PanelChar = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "PanelChar"
        ctrl.Visible = False
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControl__control27())
        parser.AddParsedSubObject(Me.__BuildControlLChar())
        parser.AddParsedSubObject(Me.__BuildControl__control28())
        parser.AddParsedSubObject(Me.__BuildControlCCharr())
        parser.AddParsedSubObject(Me.__BuildControl__control29())
        parser.AddParsedSubObject(Me.__BuildControlVRazonSocial())
        parser.AddParsedSubObject(Me.__BuildControl__control30())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3801, 581, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Line break between the text panel and the numeric panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control31() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4382, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Opens the table, row and first cell of the numeric panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control32() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & "<TABLE>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4442, 33, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Caption label for the numeric input.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLFloat() As Label
        Dim ctrl As Label = New Label()
        Me.LFloat = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LFloat"
        ctrl.CssClass = "Labels"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4475, 68, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control33() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4543, 20, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Numeric input. No length limit is set here.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCFloat() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CFloat = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CFloat"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4563, 54, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control34() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4617, 6, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Format check on CFloat. The group repeats digits, commas and whitespace, so '1,5' and '12
    ''' 000' pass while '1.5' fails on the dot. Like the text panel, this panel has no required
    ''' validator, so empty input is accepted.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlRegularexpressionvalidator2() As RegularExpressionValidator
        Dim ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.Regularexpressionvalidator2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "Regularexpressionvalidator2"
        ctrl.ErrorMessage = "Error"
        ctrl.ControlToValidate = "CFloat"
        ctrl.ValidationExpression = "([[,0-9]*\d*\s*)*"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4623, 221, False})
        Return ctrl
    End Function

    ''' <summary>
    ''' Closes the input row, adds a spacer row and closes the numeric panel's table.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control35() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & "</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4844, 96, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Numeric panel, built in the same order as the text panel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlPanelFloat() As Panel
        Dim ctrl As Panel = New Panel()
        Me.PanelFloat = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "PanelFloat"
        ctrl.Visible = False
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControl__control32())
        parser.AddParsedSubObject(Me.__BuildControlLFloat())
        parser.AddParsedSubObject(Me.__BuildControl__control33())
        parser.AddParsedSubObject(Me.__BuildControlCFloat())
        parser.AddParsedSubObject(Me.__BuildControl__control34())
        parser.AddParsedSubObject(Me.__BuildControlRegularexpressionvalidator2())
        parser.AddParsedSubObject(Me.__BuildControl__control35())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4384, 568, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control36() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4952, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Text content for Label1.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control37() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl("Label")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5008, 5, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Label1 starts hidden. A Label given a single literal child takes that literal's text as its
    ''' Text property, so it holds 'Label' instead of an extra child control.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlLabel1() As Label
        Dim ctrl As Label = New Label()
        Me.Label1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "Label1"
        ctrl.Visible = False
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControl__control37())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4954, 71, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control38() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5025, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Hidden text box. Because it is not visible it is not rendered, so the browser never posts a
    ''' value for it and it holds only what server code assigns.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCNumColumnaReporte() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CNumColumnaReporte = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "CNumColumnaReporte"
        ctrl.Visible = False
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.Columns = 1
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5027, 113, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control39() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5140, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Second hidden text box, kept out of the page in the same way as CNumColumnaReporte.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlCTipoCondicion() As TextBox
        Dim ctrl As TextBox = New TextBox()
        Me.CTipoCondicion = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        ctrl.ID = "CTipoCondicion"
        ctrl.Visible = False
        ctrl.Columns = 1
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5142, 109, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control40() As LiteralControl
        Dim ctrl As LiteralControl = New LiteralControl(vbCrLf)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5251, 2, True})
        Return ctrl
    End Function

    ''' <summary>
    ''' Adds the four panels, Label1 and the two hidden boxes to the user control, with line-break
    ''' literals between them; the order here is the order they appear in the output.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As controles_condicion_reporte_ascx)
        ' The argument is this same instance, so the children go into this control's own Controls
        ' collection.
        Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        parser.AddParsedSubObject(Me.__BuildControlPanelFechasBetween())
        parser.AddParsedSubObject(Me.__BuildControl__control17())
        parser.AddParsedSubObject(Me.__BuildControlPanelFechaMenorMayor())
        parser.AddParsedSubObject(Me.__BuildControl__control26())
        parser.AddParsedSubObject(Me.__BuildControlPanelChar())
        parser.AddParsedSubObject(Me.__BuildControl__control31())
        parser.AddParsedSubObject(Me.__BuildControlPanelFloat())
        parser.AddParsedSubObject(Me.__BuildControl__control36())
        parser.AddParsedSubObject(Me.__BuildControlLabel1())
        parser.AddParsedSubObject(Me.__BuildControl__control38())
        parser.AddParsedSubObject(Me.__BuildControlCNumColumnaReporte())
        parser.AddParsedSubObject(Me.__BuildControl__control39())
        parser.AddParsedSubObject(Me.__BuildControlCTipoCondicion())
        parser.AddParsedSubObject(Me.__BuildControl__control40())
    End Sub

    ''' <summary>
    ''' Runs early in the control's life cycle, before Init, so every inherited field is set before
    ''' any base-class event handler can use it.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        ' Base initialisation runs first so that the tree is built on an initialised control.
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
