' Builds the server-side control tree for a shift-closing report page. The output has a company
' header of bold labels, a title row with the period, the emission date, a client-side print link,
' an Excel link button and a "Con Titulo" checkbox, then a detail grid of load positions and a
' totals grid with a footer. FrameworkInitialize drives the whole build: __BuildControlTree calls
' __BuildControlforma, which calls each builder in output order. Each builder stores its control
' in the matching base-class field before returning it, so code in the base class can reach the
' same instance that renders. The shared fields are filled by the first constructor call and
' reused by every later page instance. None of the builders binds data: the labels start empty or
' with fixed text, and neither grid gets a data source here.
Imports garretec
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
    ''' <summary>
    ''' Page class for the shift-closing report. The control fields and their handlers belong to
    ''' garretec.reporte_inicial_corte_turno. This class builds the control tree and assigns each
    ''' control to its base-class field.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class gasolinera_corteturno_reporte_inicial_corte_turno_aspx
        Inherits garretec.reporte_inicial_corte_turno

        ''' <summary>
        ''' Shared across all instances of the page. The first constructor sets it True, so the
        ''' string resource and the dependency list are prepared once and not on every request.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Set from ReadStringResource on the first construction and handed to
        ''' SetStringResourcePointer in each FrameworkInitialize, so the first constructor call must
        ''' come before any tree build.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped dependency list built once in the constructor. FrameworkInitialize
        ''' attaches it to each page instance.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' AppRelativeVirtualPath is set on every instance, outside the shared guard, because it is
        ''' per-instance state. Only the resource read and the dependency list sit behind
        ''' __initialized.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/gasolinera/corteturno/reporte_inicial_corte_turno.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' The array is declared with an upper bound of 3, so it has four slots, 0 through
                ' 3, and each is filled below. Adding a dependency means raising the bound as
                ' well.
                Dim dependencies(3) As String
                dependencies(0) = "~/gasolinera/corteturno/reporte_inicial_corte_turno.aspx"
                dependencies(1) = "~/gasolinera/corteturno/reporte_inicial_corte_turno.aspx.vb"
                ' The two shared .asp files under comunes are listed with the page and its code
                ' file, so a change to any of the four counts as a change to the page.
                dependencies(2) = "~/comunes/title.asp"
                dependencies(3) = "~/comunes/arriba_reporte.asp"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                ' The flag is set only after both shared fields are assigned. Setting it earlier
                ' would let a later instance skip the setup while the fields were still Nothing.
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 allows about 347 days per request.
            ' It is set on every instance, not only on the first one.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False switches off name-based wiring of page events such as Page_Load. Any
        ''' handler in the base class runs only if it is attached explicitly, for example with a
        ''' Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The pattern here repeats in every label builder. The field is assigned first, then the
        ''' theme skin is applied, and only then are ID and local properties set, so a value such as
        ''' Font.Bold = True overrides whatever the skin supplies.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLRazonSocial() As Label
            Dim __ctrl As New Label()
            Me.LRazonSocial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LRazonSocial"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLSiglas() As Label
            Dim __ctrl As New Label()
            Me.LSiglas = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LSiglas"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLDireccion() As Label
            Dim __ctrl As New Label()
            Me.LDireccion = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LDireccion"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLCiudad() As Label
            Dim __ctrl As New Label()
            Me.LCiudad = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LCiudad"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLRFC() As Label
            Dim __ctrl As New Label()
            Me.LRFC = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LRFC"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLTelefono() As Label
            Dim __ctrl As New Label()
            Me.LTelefono = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LTelefono"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLFax() As Label
            Dim __ctrl As New Label()
            Me.LFax = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LFax"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' Passing a LiteralControl to a Label's parser sets the label's Text. Titulo therefore
        ''' starts as "Reporte Corte de Turno" in black, and code may still replace Text later.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTitulo() As Label
            Dim __ctrl As New Label()
            Me.Titulo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Titulo"
            __ctrl.ForeColor = Color.Black
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl("Reporte Corte de Turno"))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLPeriodo() As Label
            Dim __ctrl As New Label()
            Me.LPeriodo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LPeriodo"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLFechaEmision() As Label
            Dim __ctrl As New Label()
            Me.LFechaEmision = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LFechaEmision"
            Return __ctrl
        End Function

        ''' <summary>
        ''' The literal "Excel" becomes the LinkButton's Text. As a LinkButton it posts the form
        ''' back when clicked, so any click handler for it runs on the server.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLinkButton1() As LinkButton
            Dim __ctrl As New LinkButton()
            Me.LinkButton1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LinkButton1"
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl("Excel"))
            Return __ctrl
        End Function

        ''' <summary>
        ''' AutoPostBack is left at its default, so ticking the box sends nothing on its own. Its
        ''' state reaches the server only with the next postback, such as a click on LinkButton1.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlChkTitulo() As CheckBox
            Dim __ctrl As New CheckBox()
            Me.ChkTitulo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ChkTitulo"
            __ctrl.Text = "Con Titulo"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTitulo1() As Label
            Dim __ctrl As New Label()
            Me.Titulo1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Titulo1"
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl("Detalle de Posiciones de Carga"))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        ''' <summary>
        ''' Edit-item style for Datos, which only shrinks the font. It has a visible effect only if
        ''' the grid puts a row into edit mode.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
        End Sub

        ''' <summary>
        ''' Alternating rows of Datos get a light gray background and centred extra-small text.
        ''' Together with the plain centred item style below, this gives the detail grid its striped
        ''' look.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        ''' <summary>
        ''' Header style for Datos: Verdana, bold and centred, in white on the same dark blue as the
        ''' selected rows.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            __ctrl.Font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        ''' <summary>
        ''' The header widths add up across the visible columns: PC 5% + Producto 20% + five columns
        ''' of 15% each = 100%. Changing one width without adjusting another makes the total differ
        ''' from 100%.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(5.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "PC"
            __ctrl.HeaderText = "PC"
            Me.__BuildControl__control9(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Binds field P but does not render, so it takes no width and shows no header. It still
        ''' takes index 1 in the column collection.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As BoundColumn
            Dim __ctrl As New BoundColumn()
            ' Visible = False hides the whole column, both its header and its cells.
            __ctrl.Visible = False
            __ctrl.DataField = "P"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(20.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Producto"
            __ctrl.HeaderText = "Producto"
            Me.__BuildControl__control12(__ctrl.HeaderStyle)
            Me.__BuildControl__control13(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Volumen"
            __ctrl.HeaderText = "Volumen"
            Me.__BuildControl__control15(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Monto"
            __ctrl.HeaderText = "Monto"
            Me.__BuildControl__control17(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "TotalizadorInicial"
            __ctrl.HeaderText = "Totalizador Inicial"
            Me.__BuildControl__control19(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "TotalizadorFinal"
            __ctrl.HeaderText = "Totalizador Final"
            Me.__BuildControl__control21(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Diferencia"
            __ctrl.HeaderText = "Diferencia Totalizadores"
            Me.__BuildControl__control23(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' The order of the Add calls fixes the column order and the cell indexes: PC 0, P 1,
        ''' Producto 2, Volumen 3, Monto 4, TotalizadorInicial 5, TotalizadorFinal 6, Diferencia 7.
        ''' Code that reads grid cells by position depends on this order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(ByVal __ctrl As DataGridColumnCollection)
            __ctrl.Add(Me.__BuildControl__control8())
            __ctrl.Add(Me.__BuildControl__control10())
            __ctrl.Add(Me.__BuildControl__control11())
            __ctrl.Add(Me.__BuildControl__control14())
            __ctrl.Add(Me.__BuildControl__control16())
            __ctrl.Add(Me.__BuildControl__control18())
            __ctrl.Add(Me.__BuildControl__control20())
            __ctrl.Add(Me.__BuildControl__control22())
        End Sub

        ''' <summary>
        ''' Pager colours for Datos. They show only if paging is turned on, and AllowPaging keeps
        ''' its default here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        ''' <summary>
        ''' The detail grid is 95% wide with 1-pixel solid gray borders and vertical grid lines
        ''' only. None of its columns sets DataFormatString, so volumes and amounts render with
        ''' their default string form, unlike the formatted columns in Totales.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDatos() As DataGrid
            Dim __ctrl As New DataGrid()
            Me.Datos = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Datos"
            __ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            __ctrl.BorderStyle = BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
            __ctrl.CellPadding = 3
            __ctrl.GridLines = GridLines.Vertical
            __ctrl.Font.Size = FontUnit.XSmall
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            __ctrl.Font.Names = fontNames
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.Width = New Unit(95.0, UnitType.Percentage)
            ' With automatic columns off, only the eight bound columns above are shown. A data
            ' source must supply each of their DataField names, or binding a BoundColumn to a
            ' missing field raises an error at DataBind.
            __ctrl.AutoGenerateColumns = False
            Me.__BuildControl__control2(__ctrl.SelectedItemStyle)
            Me.__BuildControl__control3(__ctrl.EditItemStyle)
            Me.__BuildControl__control4(__ctrl.AlternatingItemStyle)
            Me.__BuildControl__control5(__ctrl.ItemStyle)
            Me.__BuildControl__control6(__ctrl.HeaderStyle)
            Me.__BuildControl__control7(__ctrl.Columns)
            Me.__BuildControl__control24(__ctrl.PagerStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' LArriba starts hidden and renders right after Datos in the same table cell. It appears
        ''' only if code sets Visible to True.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLArriba() As Label
            Dim __ctrl As New Label()
            Me.LArriba = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LArriba"
            __ctrl.Visible = False
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTitulo2() As Label
            Dim __ctrl As New Label()
            Me.Titulo2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Titulo2"
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl("Totales"))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Styles for Totales mirror those of Datos: the same selected, edit and header looks. The
        ''' one difference is that its alternating rows keep the plain centred style without a gray
        ''' background.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            __ctrl.Font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Small
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            __ctrl.Font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Producto"
            __ctrl.HeaderText = "Producto"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' The Volumen cells are right-aligned and formatted with "{0:n}": group separators and two
        ''' decimals in the current culture, so 1234.5 renders as "1,234.50" under en-US.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Volumen"
            __ctrl.HeaderText = "Volumen"
            ' The format is applied through String.Format, so it changes only numeric values. If
            ' the field arrives as text, it is shown as is.
            __ctrl.DataFormatString = "{0:n}"
            Me.__BuildControl__control34(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As BoundColumn
            Dim __ctrl As New BoundColumn()
            __ctrl.DataField = "Monto"
            __ctrl.HeaderText = "Monto"
            __ctrl.DataFormatString = "{0:c}"
            Me.__BuildControl__control36(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' The totals grid has three columns, Producto 0, Volumen 1 and Monto 2. Footer cells
        ''' follow the same indexes, so a total written to footer cell 2 sits under Monto.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As DataGridColumnCollection)
            __ctrl.Add(Me.__BuildControl__control32())
            __ctrl.Add(Me.__BuildControl__control33())
            __ctrl.Add(Me.__BuildControl__control35())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        ''' <summary>
        ''' Totales is half as wide as Datos (50% against 95%) and uses the same border, font and
        ''' alignment settings.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTotales() As DataGrid
            Dim __ctrl As New DataGrid()
            Me.Totales = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Totales"
            __ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            __ctrl.BorderStyle = BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
            __ctrl.CellPadding = 3
            __ctrl.GridLines = GridLines.Vertical
            __ctrl.Font.Size = FontUnit.XSmall
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            __ctrl.Font.Names = fontNames
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.Width = New Unit(50.0, UnitType.Percentage)
            __ctrl.ShowFooter = True
            __ctrl.AutoGenerateColumns = False
            Me.__BuildControl__control25(__ctrl.SelectedItemStyle)
            Me.__BuildControl__control26(__ctrl.EditItemStyle)
            Me.__BuildControl__control27(__ctrl.AlternatingItemStyle)
            Me.__BuildControl__control28(__ctrl.ItemStyle)
            Me.__BuildControl__control29(__ctrl.HeaderStyle)
            Me.__BuildControl__control30(__ctrl.FooterStyle)
            Me.__BuildControl__control31(__ctrl.Columns)
            Me.__BuildControl__control37(__ctrl.PagerStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' LAbajo starts hidden and sits right after Totales in the same cell, just as LArriba does
        ''' after Datos.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLAbajo() As Label
            Dim __ctrl As New Label()
            Me.LAbajo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LAbajo"
            __ctrl.Visible = False
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' Every server control of the page is placed inside this form. That is needed because a
        ''' LinkButton must render inside a server-side form, and the checkbox state travels only
        ''' with this form's post.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlforma() As HtmlForm
            Dim __ctrl As New HtmlForm()
            Me.forma = __ctrl
            __ctrl.ID = "forma"
            __ctrl.Name = "forma"
            ' Posting with POST is what carries ChkTitulo's state and the event of the link button
            ' back to the server.
            __ctrl.Method = "post"
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' Literal markup and server controls alternate, and the order of the
            ' AddParsedSubObject calls is exactly the order of the output. Moving a control means
            ' moving it between the right literals, and editing a literal can leave the nested
            ' tables unbalanced.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab)))
            ' The image path is rooted at /garretec, so the logo appears only when the application is
            ' served under that virtual path.
            parser.AddParsedSubObject(New LiteralControl("<table>" & vbCrLf & vbTab & "<tr>" & vbCrLf & StrDup(2, vbTab) & "<td valign=""top""><img src=""/garretec/design/selvoto.gif"" >&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & StrDup(2, vbTab) & "<td><b>"))
            ' The company name label sits inside the bold tag opened by the literal before it.
            ' Together with the following literals it renders as "Name (SIGLAS)" and then address
            ' and city on separate lines.
            parser.AddParsedSubObject(Me.__BuildControlLRazonSocial())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "("))
            parser.AddParsedSubObject(Me.__BuildControlLSiglas())
            parser.AddParsedSubObject(New LiteralControl(")<br>" & vbCrLf & StrDup(4, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLDireccion())
            parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & StrDup(4, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLCiudad())
            ' The literal text "RFC", "Tel.:" and "Fax.:" is fixed, so each prefix appears even
            ' when its label is empty.
            parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & StrDup(4, vbTab) & "RFC" & vbCrLf & StrDup(4, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLRFC())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & StrDup(4, vbTab) & "Tel.:"))
            parser.AddParsedSubObject(Me.__BuildControlLTelefono())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & StrDup(4, vbTab) & "Fax.:"))
            parser.AddParsedSubObject(Me.__BuildControlLFax())
            parser.AddParsedSubObject(New LiteralControl("</b>" & vbCrLf & StrDup(2, vbTab) & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf))
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">" & vbCrLf & StrDup(6, vbTab) & "<table class=""TablaAncha"">" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td align=""middle"" colSpan=""3"">"))
            parser.AddParsedSubObject(Me.__BuildControlTitulo())
            ' The three-cell row that follows holds, in order, LPeriodo after "Hasta la Fecha:",
            ' LFechaEmision after "Fecha Emision:", and the print and export links.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""3"">&nbsp;</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td>Hasta la Fecha:" & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLPeriodo())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(8, vbTab) & "<td>Fecha Emision:" & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLFechaEmision())
            ' "Imprimir" is a plain anchor that calls window.print in the browser and causes no
            ' postback, unlike the Excel link button that follows.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(8, vbTab) & "<td><A onclick=""window.print();"" href=""#"">Imprimir</A>&nbsp;" & vbCrLf & StrDup(9, vbTab)))
            ' The Excel link button and the checkbox share the third cell with the print link, so
            ' they render side by side.
            parser.AddParsedSubObject(Me.__BuildControlLinkButton1())
            parser.AddParsedSubObject(Me.__BuildControlChkTitulo())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(6, vbTab) & "</table>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            parser.AddParsedSubObject(Me.__BuildControlTitulo1())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            ' Datos and the hidden LArriba are added to the same centred cell, so a label made
            ' visible appears directly under the grid.
            parser.AddParsedSubObject(Me.__BuildControlDatos())
            parser.AddParsedSubObject(Me.__BuildControlLArriba())
            ' This literal adds three empty spacer rows, each 20 pixels high, and then opens the
            ' centred cell that holds the "Totales" heading.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"" height=""20"">"))
            ' The Titulo2 label gets its fixed text "Totales" from the literal inside its own
            ' builder.
            parser.AddParsedSubObject(Me.__BuildControlTitulo2())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            ' Totales and the hidden LAbajo share one cell, as Datos and LArriba do above.
            parser.AddParsedSubObject(Me.__BuildControlTotales())
            parser.AddParsedSubObject(Me.__BuildControlLAbajo())
            ' This literal closes the last row and the main table, so the form ends balanced.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab)))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the whole document at the top level: doctype and head, then the form, then the
        ''' closing tags. Everything outside the form is static text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As gasolinera_corteturno_reporte_inicial_corte_turno_aspx)
            ' InitializeCulture runs before any control is created. Culture-dependent output, such
            ' as the n and c formats in Totales, then follows the culture it sets.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' The stylesheet is also rooted at /garretec. The TablaPrincipal and TablaAncha classes
            ' used below come from it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & StrDup(2, vbTab) & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & StrDup(2, vbTab)))
            ' The page title is a fixed literal, so it cannot be changed from code through a
            ' control.
            parser.AddParsedSubObject(New LiteralControl("<title>.:Control Volumetrico:.</title>"))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & StrDup(2, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlforma())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The order of the steps matters. The base initialisation runs first, the shared string
        ''' resource is attached before any literal is built, the tree is built, the dependencies
        ''' are added, and request validation is switched on last.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' SetStringResourcePointer expects the value read in the constructor. It works only
            ' because the first constructor call has already filled __stringResource.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' The page builds its own tree by passing itself as the root, so the top-level
            ' literals and the form become children of the page.
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput marks the form, query string and cookie collections for request
            ' validation. The check happens when those collections are read, not at this call.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed number that identifies this page type to the framework. Among other
        ''' uses, it takes part in checking view state posted back, so changing it makes view state
        ''' from earlier responses fail to load.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1513372787
        End Function

        ''' <summary>
        ''' Forwards to the base class, which runs the page lifecycle. That lifecycle calls
        ''' FrameworkInitialize, and so the control tree is built on each request.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
