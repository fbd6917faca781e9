' Builds and renders a shift-close query page: a post form holding eleven labels and two data
' grids, inside an HTML shell whose top menu depends on the signed-in user's authorized options.
' The constructor fills shared resource and dependency state once per type. FrameworkInitialize
' then points the page at that resource, builds the control tree and attaches two render
' delegates. At render time __Render__control1 writes the head and menu, querying the database for
' the user's options and an electronic-invoicing flag, then renders the form. The form's delegate
' __Renderforma places the labels and grids into a table by child index; their text and data are
' not set in this class.
Imports garretec
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
''' <summary>
''' This is the page class for the shift close query. It fills the label and grid fields declared in
''' garretec.corte_turno_consulta and renders them through hand-written render methods.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class gasolinera_corteturno_corte_turno_consulta_aspx
    Inherits garretec.corte_turno_consulta
    Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Set to True after the first construction, so the resource read and the dependency wrapping
    ''' run once for the type rather than on every request.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's string resource. Every WriteUTF8ResourceString call in the render methods
    ''' writes a slice of it by offset and length, so FrameworkInitialize must register it before
    ''' any rendering happens.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the files this page depends on, built once and attached to each instance in
    ''' FrameworkInitialize so that a change to any of them invalidates the page.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Set on every instance, not only the first, and kept equal to the first dependency entry
        ' below.
        Me.AppRelativeVirtualPath = "~/gasolinera/corteturno/corte_turno_consulta.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB array bounds are inclusive, so (5) gives six slots, indices 0 to 5; adding a
            ' dependency means raising the bound as well as adding the assignment.
            Dim dependencies(5) As String
            dependencies(0) = "~/gasolinera/corteturno/corte_turno_consulta.aspx"
            dependencies(1) = "~/gasolinera/corteturno/corte_turno_consulta.aspx.vb"
            dependencies(2) = "~/comunes/title.asp"
            dependencies(3) = "~/comunes/menu_arriba.asp"
            dependencies(4) = "~/comunes/arriba.asp"
            dependencies(5) = "~/comunes/session_garretec.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is set again on each construction, outside the one-time
        ' block.
        Me.Server.ScriptTimeout = 30000000
        ' AspCompatMode runs the request on a single-threaded apartment thread. The ADO objects
        ' created with Server.CreateObject in __Render__control1 run under that mode, and
        ' BeginProcessRequest below goes through the matching AspCompat path.
        Me.AspCompatMode = True
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of Page_Load-style methods by name, so any page
    ''' event handler must be attached explicitly to run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControlTitulo() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        ' The field is assigned before any property is set, so code on the base class that reads
        ' Titulo sees this same instance.
        Me.Titulo = __ctrl
        ' The skin is applied before the explicit settings, so the ID and any properties set
        ' afterwards win over skin values.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Titulo"
        Dim __parser As IParserAccessor = __ctrl
        ' A Label that receives a parsed LiteralControl takes it as its Text, so the title reads "
        ' Consulta de Corte de Turno" with the leading space kept.
        __parser.AddParsedSubObject(New LiteralControl(" Consulta de Corte de Turno"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' This and the nine builders after it follow one pattern: create a label, store it in its
    ''' field, apply the skin, set the ID and make it bold. None sets any text, so each label
    ''' renders empty until its Text is assigned.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLRazonSocial() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LRazonSocial"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLSiglas() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LSiglas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LSiglas"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLRFC() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LRFC = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LRFC"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLClavePemex() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LClavePemex = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LClavePemex"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLNumEs() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LNumEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LNumEs"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLFechaInicial() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LFechaInicial"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLDescripcion() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LDescripcion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LDescripcion"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLFechaFinal() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LFechaFinal"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLUsuarioGarretec() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LUsuarioGarretec = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LUsuarioGarretec"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLMonto() As Label
        Dim __ctrl As Label
        __ctrl = New Label()
        Me.LMonto = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LMonto"
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    ''' <summary>
    ''' Grid-wide item style for the positions grid: cell text never wraps, so long values widen the
    ''' column instead.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    ''' <summary>
    ''' Header style for the positions grid: bold white Verdana on a dark blue background, centred
    ''' and not wrapping.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control3(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.White
        ' FromArgb with red 0, green 0 and blue 153 gives an opaque dark blue.
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    ''' <summary>
    ''' Each small builder like this one styles the items of exactly one column and is called only
    ''' from that column's builder.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        ' BoundColumn looks this field up on each bound row. If the data source has no field of
        ' this name, data binding throws instead of leaving the cell blank.
        __ctrl.DataField = "NumPosCarga"
        __ctrl.HeaderText = "PC"
        Me.__BuildControl__control6(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "ProductoD"
        __ctrl.HeaderText = "Producto"
        Me.__BuildControl__control8(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "TotalizadorInicial"
        __ctrl.HeaderText = "Tot Inicial"
        ' "{0:n}" formats with group separators and two decimals in the current culture; for
        ' example 12345.5 renders as "12,345.50" under an English culture.
        __ctrl.DataFormatString = "{0:n}"
        Me.__BuildControl__control10(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "TotalizadorFinal"
        __ctrl.HeaderText = "Tot Final"
        __ctrl.DataFormatString = "{0:n}"
        Me.__BuildControl__control12(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Right-aligned, as suits the numeric volume column.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control14(ByVal __ctrl As TableItemStyle)
        ' Setting each font flag explicitly to False marks it as set, so bold, italic or other
        ' decoration from a skin or merged style is not applied to these cells.
        __ctrl.HorizontalAlign = HorizontalAlign.Right
        __ctrl.Font.Bold = False
        __ctrl.Font.Italic = False
        __ctrl.Font.Overline = False
        __ctrl.Font.Strikeout = False
        __ctrl.Font.Underline = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "Volumen"
        __ctrl.HeaderText = "Volumen"
        __ctrl.DataFormatString = "{0:n}"
        Me.__BuildControl__control14(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Bold = False
        __ctrl.Font.Italic = False
        __ctrl.Font.Overline = False
        __ctrl.Font.Strikeout = False
        __ctrl.Font.Underline = False
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "Monto"
        ' "{0:c}" applies the current culture's currency format, so 1234.5 renders as "$1,234.50"
        ' under an English culture. The symbol and separators change with the culture set in
        ' InitializeCulture.
        __ctrl.DataFormatString = "{0:c}"
        __ctrl.HeaderText = "Monto"
        Me.__BuildControl__control16(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(ByVal __ctrl As DataGridColumnCollection)
        Dim __ctrl1 As BoundColumn = Me.__BuildControl__control5()
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As BoundColumn = Me.__BuildControl__control7()
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As BoundColumn = Me.__BuildControl__control9()
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As BoundColumn = Me.__BuildControl__control11()
        __ctrl.Add(__ctrl4)
        Dim __ctrl5 As BoundColumn = Me.__BuildControl__control13()
        __ctrl.Add(__ctrl5)
        Dim __ctrl6 As BoundColumn = Me.__BuildControl__control15()
        __ctrl.Add(__ctrl6)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlDatosPosCargas() As DataGrid
        Dim __ctrl As DataGrid
        __ctrl = New DataGrid()
        ' Stored in the DatosPosCargas field before configuration so the base class binds data to
        ' this instance.
        Me.DatosPosCargas = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DatosPosCargas"
        __ctrl.BackColor = Color.White
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Size = FontUnit.XSmall
        ' With auto-generation off, only the six columns added below appear; any other fields in
        ' the bound data are ignored.
        __ctrl.AutoGenerateColumns = False
        ' A footer row is rendered under the items; it stays blank unless something writes into it
        ' when items are created.
        __ctrl.ShowFooter = True
        ' The grid spans 95 percent of its container, and HorizontalAlign centres it.
        __ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        ' Styles are set before the columns are added; the column-level item styles then refine
        ' this grid-wide no-wrap style.
        Me.__BuildControl__control2(__ctrl.ItemStyle)
        Me.__BuildControl__control3(__ctrl.HeaderStyle)
        Me.__BuildControl__control4(__ctrl.Columns)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control18(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.White
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "NumEs"
        __ctrl.HeaderText = "No. ES"
        Me.__BuildControl__control21(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "NumMov"
        __ctrl.HeaderText = "NumMov"
        Me.__BuildControl__control23(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control25(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        ' Binds the same NumPosCarga field as the positions grid but shows the header "Pos"
        ' instead of "PC".
        __ctrl.DataField = "NumPosCarga"
        __ctrl.HeaderText = "Pos"
        Me.__BuildControl__control25(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "Producto"
        __ctrl.HeaderText = "Producto"
        Me.__BuildControl__control27(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "Descripcion"
        __ctrl.HeaderText = "Descripcion"
        Me.__BuildControl__control29(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control31(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        ' Unlike the positions grid, volume here has no format string, so the value appears in its
        ' default string form with full precision.
        __ctrl.DataField = "Volumen"
        __ctrl.HeaderText = "Volumen"
        Me.__BuildControl__control31(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control33(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        __ctrl.DataField = "Monto"
        __ctrl.HeaderText = "Monto"
        ' Currency format again; amounts in both grids follow the same culture.
        __ctrl.DataFormatString = "{0:c}"
        Me.__BuildControl__control33(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control35(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As BoundColumn
        Dim __ctrl As BoundColumn
        __ctrl = New BoundColumn()
        ' No format string, so dates render in the culture's default date and time form.
        __ctrl.DataField = "Fecha"
        __ctrl.HeaderText = "Fecha"
        Me.__BuildControl__control35(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control19(ByVal __ctrl As DataGridColumnCollection)
        Dim __ctrl1 As BoundColumn = Me.__BuildControl__control20()
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As BoundColumn = Me.__BuildControl__control22()
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As BoundColumn = Me.__BuildControl__control24()
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As BoundColumn = Me.__BuildControl__control26()
        __ctrl.Add(__ctrl4)
        Dim __ctrl5 As BoundColumn = Me.__BuildControl__control28()
        __ctrl.Add(__ctrl5)
        Dim __ctrl6 As BoundColumn = Me.__BuildControl__control30()
        __ctrl.Add(__ctrl6)
        Dim __ctrl7 As BoundColumn = Me.__BuildControl__control32()
        __ctrl.Add(__ctrl7)
        Dim __ctrl8 As BoundColumn = Me.__BuildControl__control34()
        __ctrl.Add(__ctrl8)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlDatosCorte() As DataGrid
        Dim __ctrl As DataGrid
        __ctrl = New DataGrid()
        ' Stored in the DatosCorte field, with the same skin-then-properties order as the other
        ' controls.
        Me.DatosCorte = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DatosCorte"
        __ctrl.BackColor = Color.White
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Size = FontUnit.XSmall
        __ctrl.AutoGenerateColumns = False
        __ctrl.ShowFooter = True
        __ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        Me.__BuildControl__control17(__ctrl.ItemStyle)
        Me.__BuildControl__control18(__ctrl.HeaderStyle)
        ' Style builders run before the column builder, as in the positions grid.
        Me.__BuildControl__control19(__ctrl.Columns)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlforma() As HtmlForm
        Dim __ctrl As HtmlForm
        __ctrl = New HtmlForm()
        ' The form is assigned to the forma field before its children are built.
        Me.forma = __ctrl
        __ctrl.ID = "forma"
        __ctrl.Name = "forma"
        __ctrl.Method = "post"
        ' The order of the AddParsedSubObject calls fixes the child indices that __Renderforma
        ' uses: title 0, ten labels 1 to 10 in this order, positions grid 11, corte grid 12.
        ' Inserting or reordering a child shifts every index after it.
        Dim __ctrl1 As Label = Me.__BuildControlTitulo()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl1)
        Dim __ctrl2 As Label = Me.__BuildControlLRazonSocial()
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As Label = Me.__BuildControlLSiglas()
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As Label = Me.__BuildControlLRFC()
        __parser.AddParsedSubObject(__ctrl4)
        Dim __ctrl5 As Label = Me.__BuildControlLClavePemex()
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As Label = Me.__BuildControlLNumEs()
        __parser.AddParsedSubObject(__ctrl6)
        Dim __ctrl7 As Label = Me.__BuildControlLFechaInicial()
        __parser.AddParsedSubObject(__ctrl7)
        Dim __ctrl8 As Label = Me.__BuildControlLDescripcion()
        __parser.AddParsedSubObject(__ctrl8)
        Dim __ctrl9 As Label = Me.__BuildControlLFechaFinal()
        __parser.AddParsedSubObject(__ctrl9)
        Dim __ctrl10 As Label = Me.__BuildControlLUsuarioGarretec()
        __parser.AddParsedSubObject(__ctrl10)
        Dim __ctrl11 As Label = Me.__BuildControlLMonto()
        __parser.AddParsedSubObject(__ctrl11)
        Dim __ctrl12 As DataGrid = Me.__BuildControlDatosPosCargas()
        __parser.AddParsedSubObject(__ctrl12)
        Dim __ctrl13 As DataGrid = Me.__BuildControlDatosCorte()
        __parser.AddParsedSubObject(__ctrl13)
        ' With a render delegate set, the form's children are drawn only where __Renderforma calls
        ' RenderControl on them; a child added here but never referenced there does not appear.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Renderforma))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Writes the form's inner markup. parameterContainer is the form, so Controls(n) refers to the
    ''' children in the order they were added in __BuildControlforma.
    ''' </summary>
    Private Sub __Renderforma(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & vbTab & vbTab & vbTab)
        ' Each hidden input repeats a value from the request. HtmlAttributeEncode escapes quotes
        ' and ampersands so the value stays inside its attribute, and a missing value yields an
        ' empty attribute.
        __w.Write("<input type=""hidden"" name=""CSobreNombre"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Request("CSobreNombre")))
        __w.Write("""> " & vbCrLf & "<input type=""hidden"" name=""CClave"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Request("CClave")))
        __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""NumEs"" value=""")
        __w.Write(HttpUtility.HtmlAttributeEncode(Request("NumEs")))
        __w.Write(""">" & vbCrLf)
        ' A missing session value compares as zero under late binding, so it takes this branch as
        ' well as zero or negative values.
        If Session("Usuario_GARRETEC") <= 0 Then
            ' The resource slice, the session's Action value and the literal that follows form one
            ' script block, which the literal ends with its closing tag; the three writes must
            ' stay together and in this order.
            Me.WriteUTF8ResourceString(__w, 17626, 707, True)
            __w.Write(Session("Action"))
            __w.Write("&Bandera=1""" & vbTab & vbCrLf & vbTab & vbTab & "document.forma.submit();" & vbTab & vbTab & vbCrLf & vbTab & "}" & vbCrLf & vbTab & "else" & vbCrLf & vbTab & "{" & vbCrLf & vbTab & vbTab & "location='/garretec/comunes/salir.asp';" & vbCrLf & vbTab & "}*/" & vbCrLf & vbTab & "</script>" & vbCrLf)
        End If
        ' The outer table is opened here and closed at the end of this method; every write in
        ' between assumes that nesting.
        __w.Write(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">")
        ' Child 0 is the title label; it is followed by a fixed markup slice from the resource,
        ' then child 1.
        parameterContainer.Controls(0).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 18333, 365, True)
        parameterContainer.Controls(1).RenderControl(__w)
        ' Static row captions sit between the label renders, so each label lands in the cell
        ' beside its caption.
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<td>Nombre Corto</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>RFC</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<td>Cliente Pemex</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        ' Child 4 is followed by another resource slice that finishes its row, then child 5.
        parameterContainer.Controls(4).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 18698, 482, True)
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<td width=""15%"">" & vbCrLf & StrDup(12, vbTab) & "Fecha Inicial</td>" & vbCrLf & StrDup(11, vbTab) & "<td width=""35%"">" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>Descripcion</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab) & "Fecha Final</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>Usuario:</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & StrDup(11, vbTab) & "<td>Monto</td>" & vbCrLf & StrDup(11, vbTab) & "<td>" & vbCrLf & StrDup(12, vbTab))
        parameterContainer.Controls(10).RenderControl(__w)
        ' After child 10, a resource slice closes the label table, and child 11, the positions
        ' grid, follows it.
        Me.WriteUTF8ResourceString(__w, 19180, 436, True)
        parameterContainer.Controls(11).RenderControl(__w)
        ' A horizontal rule row separates the two grids.
        __w.Write(vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td><hr>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">" & vbCrLf & StrDup(6, vbTab))
        ' Child 12 is the corte grid, in its own centred cell.
        parameterContainer.Controls(12).RenderControl(__w)
        __w.Write(vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab))
    End Sub

    ''' <summary>
    ''' Builds the page's own tree: InitializeCulture runs first, so the culture is in place before
    ''' any control is created, and the form becomes the page's only parsed child, at index 0.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As gasolinera_corteturno_corte_turno_consulta_aspx)
        Me.InitializeCulture()
        Dim __ctrl1 As HtmlForm = Me.__BuildControlforma()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl1)
        ' The page-level delegate replaces the default rendering of the page's children, so the
        ' form is drawn only where __Render__control1 calls it.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the whole HTML document around the form: the head with the stylesheet and title, a
    ''' menu definition assembled from fixed slices and per-option items, the menu script, then the
    ''' body containing the form.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & vbTab & vbTab)
        __w.Write("<title>.:Control Volumetrico:.</title>")
        Me.WriteUTF8ResourceString(__w, 19616, 334, True)
        ' All are late-bound Objects that start as Nothing. An option that is not found stays
        ' Nothing, and Nothing = True evaluates to False in the tests below, so its menu item is
        ' left out.
        Dim Opcion67, Opcion55, Opcion110, Opcion109, Opcion13, Conexion, Opcion91, Opcion14, Opcion89, Opcion43, Opcion53, Opcion51, Opcion12, Opcion42, Opcion11, Opcion41, Opcion107, Opcion103, Opcion77, Opcion79, Opcion75, Opcion69, Opcion71, Opcion73, RsOpciones, RsFE, EstadoAutoservicio, Opcion105, Opcion101, Opcion83, Opcion57, Opcion63, Consulta, Opcion139 As Object
        ' When the session value is missing or not numeric, no database work is done. Every option
        ' stays unset, the invoicing session values are left as they were, and only the
        ' unconditional menu items are written.
        If IsNumeric(Session("Usuario_GARRETEC")) Then
            Conexion = Server.CreateObject("Adodb.Connection")
            RsOpciones = Server.CreateObject("Adodb.Recordset")
            RsFE = Server.CreateObject("Adodb.recordset")
            ' The connection string comes from application state, shared by every request.
            Conexion.ConnectionString = Application("ConexionAsp")
            Conexion.Open()
            ' The left outer join still returns one row for a user with no authorized options,
            ' with Opcion null, so every Find below misses. A user number with no TUsuariosGarretec
            ' row returns no rows at all.
            Consulta = "Select Opcion , PumpNumberEnabler=(Select Count(*) From TPosCarga Where PumpNumberEnabler > 0) From TUsuariosGarretec left outer join TOpcionesAut on TUsuariosGarretec.NumUsuarioGarretec = TOpcionesAut.NumUsuario Where NumUsuarioGarretec = " & Session("Usuario_GARRETEC")
            ' Cursor type 2 is a dynamic cursor and lock type 3 is optimistic locking; Find needs
            ' a cursor it can move through.
            RsOpciones.Open(Consulta, Conexion, 2, 3)
            ' The arguments skip no rows, search forward and start from the first record. Each
            ' Find is therefore independent of the one before, the order of these checks does not
            ' matter, and EOF afterwards means the option was not found.
            RsOpciones.Find("opcion=11", 0, 1, 1)
            If Not RsOpciones.EOF Then
                Opcion11 = True
            End If
            RsOpciones.Find("opcion=12", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion12 = True
            End If
            RsOpciones.Find("opcion=13", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion13 = True
            End If
            RsOpciones.Find("opcion=14", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion14 = True
            End If
            RsOpciones.Find("opcion=41", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion41 = True
            End If
            RsOpciones.Find("opcion=42", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion42 = True
            End If
            RsOpciones.Find("opcion=43", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion43 = True
            End If
            RsOpciones.Find("opcion=51", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion51 = True
            End If
            RsOpciones.Find("opcion=53", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion53 = True
            End If
            RsOpciones.Find("opcion=55", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion55 = True
            End If
            RsOpciones.Find("opcion=57", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion57 = True
            End If
            RsOpciones.Find("opcion=63", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion63 = True
            End If
            RsOpciones.Find("opcion=67", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion67 = True
                ' The count column comes from a subquery that is the same on every row, so reading
                ' it from whichever row matched option 67 gives the number of positions with
                ' PumpNumberEnabler above zero.
                EstadoAutoservicio = RsOpciones("PumpNumberEnabler").Value
            End If
            RsOpciones.Find("opcion=69", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion69 = True
            End If
            RsOpciones.Find("opcion=71", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion71 = True
            End If
            RsOpciones.Find("opcion=73", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion73 = True
            End If
            RsOpciones.Find("opcion=75", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion75 = True
            End If
            RsOpciones.Find("opcion=77", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion77 = True
            End If
            RsOpciones.Find("opcion=79", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion79 = True
            End If
            RsOpciones.Find("opcion=83", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion83 = True
            End If
            RsOpciones.Find("opcion=89", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion89 = True
            End If
            RsOpciones.Find("opcion=91", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion91 = True
            End If
            RsOpciones.Find("opcion=101", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion101 = True
            End If
            RsOpciones.Find("opcion=139", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion139 = True
            End If
            RsOpciones.Find("opcion=103", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion103 = True
            End If
            RsOpciones.Find("opcion=105", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion105 = True
            End If
            RsOpciones.Find("opcion=107", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion107 = True
            End If
            RsOpciones.Find("opcion=109", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion109 = True
            End If
            RsOpciones.Find("opcion=110", 0, 1, 1)
            If Not RsOpciones.eof Then
                Opcion110 = True
            End If
            ' The options recordset is closed before the same connection is used for the
            ' configuration query.
            RsOpciones.Close()
            ' Takes the 13th character of the CodigoProducto configuration value as the invoicing
            ' flag. Top 1 limits the loop below to at most one pass.
            Consulta = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
            ' Default "0", so when no configuration row exists invoicing stays off and
            ' MetodoFacturacionE is left as it was.
            Session("FacturacionElectronica") = "0"
            RsFE.Open(Consulta, Conexion, 2, 3)
            Do While Not RsFE.EOF
                ' For example, flag "1" sets invoicing on with a fixed method name, flag "2" sets
                ' invoicing on with an empty method, and any other character sets invoicing off
                ' with an empty method.
                If RsFE("FE").Value = "1" Or RsFE("FE").Value = "2" Then
                    Session("FacturacionElectronica") = "1"
                    If RsFE("FE").Value = "1" Then
                        Session("MetodoFacturacionE") = "BUZONFISCAL"
                    Else
                        Session("MetodoFacturacionE") = ""
                    End If
                Else
                    Session("FacturacionElectronica") = "0"
                    Session("MetodoFacturacionE") = ""
                End If
                RsFE.movenext()
            Loop
            RsFE.close()
            ' The connection is closed before any menu items are written, so the remaining work
            ' uses only the local option values.
            Conexion.Close()
        End If
        ' This slice opens the menu definitions. Each conditional aI write below adds one item to
        ' whichever menu block the preceding slice or literal left open, so items must stay
        ' between the same slices to land in the same menu.
        Me.WriteUTF8ResourceString(__w, 19950, 2494, False)
        If Opcion103 = True Then
            __w.Write(vbCrLf & "aI(""text=Existencias;url=/garretec/tanques/existencias/existencia.aspx;"");" & vbCrLf & "aI(""text=Existencia a una Fecha;url=/garretec/tanques/existencias/existencia_auna_fecha.aspx;"");" & vbCrLf)
        End If
        If Opcion105 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepciones;url=/garretec/tanques/recepciones/recepcion.aspx;"");" & vbCrLf)
        End If
        ' Closes the current menu with a separator and the two exit items, which always appear,
        ' then opens the Reportes menu that the next two items join.
        __w.Write(vbCrLf & "aI(""text=---------;url=;"");" & vbCrLf & "aI(""text=Cerrar Session;url=/garretec/garretec.aspx?abandon=1;"");" & vbCrLf & "aI(""text=Salir;url=/garretec/comunes/salir.asp;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Reportes"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If Opcion57 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Generales;url=/garretec/dispensarios/reporte_ventas.aspx;"");" & vbCrLf)
        End If
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Personalizados;url=/garretec/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        ' Each resource slice like this one closes one menu block and opens the next, so the
        ' option tests between two slices fill the same menu.
        Me.WriteUTF8ResourceString(__w, 22444, 446, True)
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
        Me.WriteUTF8ResourceString(__w, 22890, 306, True)
        If Opcion109 = True Then
            __w.Write(vbCrLf & "aI(""text=Recepcion Manual;url=/garretec/tanques/adminrecepciones/recepcion_nueva.aspx;"");" & vbCrLf)
        End If
        ' Option 63 also gates an item in the Reportes menu above; here it adds a second item with
        ' a different target.
        If Opcion63 = True Then
            __w.Write(vbCrLf & "aI(""text=Reportes Perzonalizados;url=/garretec/reportes/reportespersonalizados/listar_formatos_reportes.aspx;"");" & vbCrLf)
        End If
        ' Option 91 gates a whole resource slice of menu content, not just one item, and it also
        ' gates items in two other menus.
        If Opcion91 = True Then
            Me.WriteUTF8ResourceString(__w, 23196, 672, True)
        End If
        Me.WriteUTF8ResourceString(__w, 23868, 860, True)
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
        ' These two operation items are written for every user, whatever options they hold.
        __w.Write(vbCrLf & "aI(""text=Pantalla de Operacion;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_tarjetas_garretec.aspx;"");" & vbCrLf & "aI(""text=Ventas Manuales;url=/garretec/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        If Opcion139 = True Then
            __w.Write(" " & vbCrLf & "aI(""text=Transaccion de Pago Electronico;url=/garretec/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx;"");" & vbCrLf)
        End If
        If Opcion101 = True Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/garretec/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        ' The Autoservicio item needs both conditions. For example, with option 67 and zero
        ' enabled positions it is shown; with three enabled positions it is hidden; without option
        ' 67 the count is never read and the item is hidden.
        If EstadoAutoservicio = 0 And Opcion67 = True Then
            __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/garretec/comunes/abrir_autoservicio.htm;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 24728, 354, True)
        ' Option 79 adds two items here and a third further down in the same menu.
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
        ' The invoice series item appears when the user holds any one of options 79, 75 or 77.
        If Opcion79 = True Or Opcion75 = True Or Opcion77 = True Then
            __w.Write(vbCrLf & " aI(""text=Series de Facturas;url=/garretec/facturacion/series_facturas.aspx;"");" & vbCrLf & " ")
        End If
        If Opcion91 = True Then
            __w.Write(vbCrLf & " aI(""text=Formato de Facturas;url=/garretec/facturacion/formatos.aspx;"");" & vbCrLf & " aI(""text=Comentarios;url=/garretec/facturacion/comentarios.aspx;"");" & vbCrLf & " ")
        End If
        Me.WriteUTF8ResourceString(__w, 25082, 293, True)
        ' The menu script is included after all menu definitions have been written, then the head
        ' is closed and the body opened.
        __w.Write(vbCrLf & vbTab & vbTab & "<SCRIPT language=""JavaScript"" src=""/garretec/js/MenuArriba/mmenu.js""></SCRIPT>" & vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
        Me.WriteUTF8ResourceString(__w, 25375, 1085, True)
        ' The page's Controls(0) is the form built in __BuildControlTree, which renders itself
        ' through __Renderforma.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' ValidateInput turns on request validation, so reading form, query string or cookie
        ' values that look like markup raises a validation exception. This includes the Request
        ' lookups in __Renderforma.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed value for this page's control hierarchy; it is the same for every
        ' instance.
        Return 998113739
    End Function

    <DebuggerNonUserCode()>
    Public Overridable Function BeginProcessRequest(ByVal context As HttpContext, ByVal cb As AsyncCallback, ByVal data As Object) As IAsyncResult Implements IHttpAsyncHandler.BeginProcessRequest
        ' Goes through the AspCompat begin path so the request runs in the single-threaded
        ' apartment set up by AspCompatMode.
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <DebuggerNonUserCode()>
    Public Overridable Sub EndProcessRequest(ByVal ar As IAsyncResult) Implements IHttpAsyncHandler.EndProcessRequest
        ' Must pair with the AspCompat begin call above to complete the request.
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' The synchronous entry point just hands the request to the base page processing.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
