' Serves the invoice reprint page by building its fixed control tree: an HTML header, a post-back
' form with a hidden text box and a multi-line debug box, and a closing footer. The constructor
' fills a shared dependency list once, and FrameworkInitialize then builds the tree, attaches
' those dependencies and turns on request validation. Each builder method creates one control and
' passes it, with fixed values, to an optional trace helper that is found by reflection. When that
' helper cannot be loaded, the trace step does nothing.
Imports garretec
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class facturacion_reimpresion_factura_aspx
        Inherits garretec.reimpresion_factura
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance, so only the first constructor call in the application domain
        ''' builds the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Resolved once, when the type is initialised. It stays Nothing if the helper assembly is
        ''' absent, and every trace call then becomes a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/facturacion/reimpresion_factura.aspx"
            ' The list is built only while the shared flag is False. Later instances reuse the
            ' stored result from __fileDependencies.
            If Not __initialized Then
                ' In Visual Basic the bound is an upper index, so New String(7) gives eight slots,
                ' indices 0 through 7, one for each path below.
                Dim dependencies As String() = New String(7) {}
                dependencies(0) = "~/facturacion/reimpresion_factura.aspx"
                dependencies(1) = "~/comunes/arriba.asp"
                dependencies(2) = "~/comunes/menu_arriba.asp"
                dependencies(3) = "~/comunes/session_garretec.asp"
                dependencies(4) = "~/comunes/title.asp"
                dependencies(5) = "~/facturacion/factura.aspx"
                dependencies(6) = "~/facturacion/factura.aspx.vb"
                dependencies(7) = "~/facturacion/reimpresion_factura.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30,000,000 seconds is roughly 347 days per request.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not wired up by name. An event
        ''' handler runs only if it is attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' Holds the markup that comes before the form: the doctype, the head block and the
            ' opening body tag.
            Dim literal As New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<title>reimpresion_factura</title>" & vbCrLf & vbTab & vbTab & "<meta name=""GENERATOR"" content=""Microsoft Visual Studio.NET 7.0"">" & vbCrLf & vbTab & vbTab & "<meta name=""CODE_LANGUAGE"" content=""Visual Basic 7.0"">" & vbCrLf & vbTab & vbTab & "<meta name=""vs_defaultClientScript"" content=""JavaScript"">" & vbCrLf & vbTab & vbTab & "<meta name=""vs_targetSchema"" content=""http://schemas.microsoft.com/intellisense/ie5"">" & vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
            ' Every builder sends a five-element array to the trace helper: the control itself,
            ' Nothing, then three fixed values.
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 179
            traceData(3) = 419
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(helperName As String) As MethodInfo
            ' Passing False for throwOnError makes a missing assembly or type return Nothing
            ' instead of raising an exception.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=2.3.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Because of this guard, the builders can always call the method, whether or not the
        ''' helper loaded.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 644
            traceData(3) = 5
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCDescripcionSerie() As TextBox
            Dim textBox As New TextBox()
            ' The control is assigned to CDescripcionSerie before it is configured, so the page's
            ' members refer to the same instance that is added to the form.
            CDescripcionSerie = textBox
            ' The skin is applied before any property is set, so the explicit ID, Columns and
            ' Visible values take precedence over skin settings.
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "CDescripcionSerie"
            textBox.Columns = 1
            ' With Visible set to False, the box stays in the control tree for server code but is
            ' not rendered to the browser.
            textBox.Visible = False
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 649
            traceData(3) = 93
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 742
            traceData(3) = 5
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldebug() As TextBox
            Dim textBox As New TextBox()
            debug = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "debug"
            ' Multi-line mode makes the box render as a textarea.
            textBox.TextMode = TextBoxMode.MultiLine
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = textBox
            traceData(1) = Nothing
            traceData(2) = 747
            traceData(3) = 74
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & vbTab)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 821
            traceData(3) = 4
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlForm1() As HtmlForm
            Dim form As New HtmlForm()
            Form1 = form
            form.ID = "Form1"
            form.Method = "post"
            Dim literal3 As LiteralControl = __BuildControl__control3()
            Dim serieTextBox As TextBox
            Dim literal4 As LiteralControl
            Dim debugTextBox As TextBox
            Dim literal5 As LiteralControl
            ' Children are added through IParserAccessor in markup order. That order decides the
            ' output: whitespace, CDescripcionSerie, whitespace, debug, whitespace.
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(literal3)
            serieTextBox = __BuildControlCDescripcionSerie()
            parser.AddParsedSubObject(serieTextBox)
            literal4 = __BuildControl__control4()
            parser.AddParsedSubObject(literal4)
            debugTextBox = __BuildControldebug()
            parser.AddParsedSubObject(debugTextBox)
            literal5 = __BuildControl__control5()
            parser.AddParsedSubObject(literal5)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = form
            traceData(1) = Nothing
            traceData(2) = 598
            traceData(3) = 234
            traceData(4) = False
            Me.__PageInspector_SetTraceData(traceData)
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
            Dim traceData As Object() = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 832
            traceData(3) = 21
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As facturacion_reimpresion_factura_aspx)
            ' Culture is initialised before any control is created, so culture-sensitive setup in
            ' the builders sees the page's culture.
            InitializeCulture()
            Dim header As LiteralControl = __BuildControl__control2()
            Dim form As HtmlForm
            Dim footer As LiteralControl
            ' The page receives exactly three top-level children: the header literal, Form1 and
            ' the footer literal. Reordering these calls reorders the HTML.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(header)
            form = __BuildControlForm1()
            parser.AddParsedSubObject(form)
            footer = __BuildControl__control6()
            parser.AddParsedSubObject(footer)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialisation runs first, so the page is ready before children are added
            ' to it.
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            ' The eight paths stored by the constructor are registered with the page here. This
            ' relies on the constructor having already filled __fileDependencies.
            AddWrappedFileDependencies(__fileDependencies)
            ' Enables request validation, so form, query string and cookie values are checked when
            ' they are read. Suspicious input then raises an exception.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' The same constant is returned on every call, so every instance reports one hash code
            ' for this page type.
            Return 129859766
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' No extra work is done here; each request goes straight to the base page pipeline,
            ' which runs FrameworkInitialize and the page lifecycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
