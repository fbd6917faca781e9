Imports garretec
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
    <CompilerGlobalScope()>
    Public Class dispensarios_reporte_dispensarios_aspx
        Inherits garretec.reporte_dispensarios

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/dispensarios/reporte_dispensarios.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(8) As String
                dependencies(0) = "~/gasolinera/config_dispensarios/poscarga.aspx"
                dependencies(1) = "~/gasolinera/config_dispensarios/poscarga.aspx.vb"
                dependencies(2) = "~/comunes/title.asp"
                dependencies(3) = "~/comunes/session_garretec.asp"
                dependencies(4) = "~/comunes/menu_arriba.asp"
                dependencies(5) = "~/comunes/arriba_reporte.asp"
                dependencies(6) = "~/dispensarios/reporte_dispensarios.aspx"
                dependencies(7) = "~/dispensarios/reporte_dispensarios.aspx.vb"
                dependencies(8) = "~/comunes/arriba.asp"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControlLRazonSocial() As Label
            Dim ctrl As New Label()
            Me.LRazonSocial = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LRazonSocial"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLSiglas() As Label
            Dim ctrl As New Label()
            Me.LSiglas = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LSiglas"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLDireccion() As Label
            Dim ctrl As New Label()
            Me.LDireccion = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LDireccion"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLCiudad() As Label
            Dim ctrl As New Label()
            Me.LCiudad = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LCiudad"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLRFC() As Label
            Dim ctrl As New Label()
            Me.LRFC = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LRFC"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLTelefono() As Label
            Dim ctrl As New Label()
            Me.LTelefono = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LTelefono"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLFax() As Label
            Dim ctrl As New Label()
            Me.LFax = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LFax"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPanelTitulo() As Panel
            Dim ctrl As New Panel()
            Me.PanelTitulo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PanelTitulo"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("<table>" & vbCrLf & vbTab & "<tr>" & vbCrLf & StrDup(2, vbTab) & "<td valign=""top""><img src=""/garretec/design/selvoto.gif"" >&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & StrDup(2, vbTab) & "<td><b>"))
            Dim razonSocial As Label = Me.__BuildControlLRazonSocial()
            parser.AddParsedSubObject(razonSocial)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(4, vbTab) & "("))
            Dim siglas As Label = Me.__BuildControlLSiglas()
            parser.AddParsedSubObject(siglas)
            parser.AddParsedSubObject(New LiteralControl(")<br>" & vbCrLf & StrDup(4, vbTab)))
            Dim direccion As Label = Me.__BuildControlLDireccion()
            parser.AddParsedSubObject(direccion)
            parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & StrDup(4, vbTab)))
            Dim ciudad As Label = Me.__BuildControlLCiudad()
            parser.AddParsedSubObject(ciudad)
            parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & StrDup(4, vbTab) & "RFC" & vbCrLf & StrDup(4, vbTab)))
            Dim rfc As Label = Me.__BuildControlLRFC()
            parser.AddParsedSubObject(rfc)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & StrDup(4, vbTab) & "Tel.:"))
            Dim telefono As Label = Me.__BuildControlLTelefono()
            parser.AddParsedSubObject(telefono)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & StrDup(4, vbTab) & "Fax.:"))
            Dim fax As Label = Me.__BuildControlLFax()
            parser.AddParsedSubObject(fax)
            parser.AddParsedSubObject(New LiteralControl("</b>" & vbCrLf & StrDup(2, vbTab) & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo() As Label
            Dim ctrl As New Label()
            Me.Titulo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo"
            ctrl.ForeColor = Color.Black
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLIVA() As Label
            Dim ctrl As New Label()
            Me.LIVA = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LIVA"
            ctrl.Visible = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLinkButton1() As LinkButton
            Dim ctrl As New LinkButton()
            Me.LinkButton1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LinkButton1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Excel"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLinkTexto() As LinkButton
            Dim ctrl As New LinkButton()
            Me.LinkTexto = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LinkTexto"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Texto"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlChkTitulo() As CheckBox
            Dim ctrl As New CheckBox()
            Me.ChkTitulo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ChkTitulo"
            ctrl.Text = "Con Titulo"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLPeriodo() As Label
            Dim ctrl As New Label()
            Me.LPeriodo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LPeriodo"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLFechaEmision() As Label
            Dim ctrl As New Label()
            Me.LFechaEmision = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LFechaEmision"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLBD() As Label
            Dim ctrl As New Label()
            Me.LBD = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LBD"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo1() As Label
            Dim ctrl As New Label()
            Me.Titulo1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BackColor = Color.WhiteSmoke
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
            Dim font As FontInfo = __ctrl.Font
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlDatos() As DataGrid
            Dim ctrl As New DataGrid()
            Me.Datos = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Datos"
            ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.CellPadding = 3
            ctrl.GridLines = GridLines.Vertical
            ctrl.Font.Size = FontUnit.XSmall
            Dim font As FontInfo = ctrl.Font
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            font.Names = fontNames
            ctrl.HorizontalAlign = HorizontalAlign.Center
            ctrl.Width = New Unit(95.0R, UnitType.Percentage)
            Me.__BuildControl__control2(ctrl.SelectedItemStyle)
            Me.__BuildControl__control3(ctrl.EditItemStyle)
            Me.__BuildControl__control4(ctrl.AlternatingItemStyle)
            Me.__BuildControl__control5(ctrl.ItemStyle)
            Me.__BuildControl__control6(ctrl.HeaderStyle)
            Me.__BuildControl__control7(ctrl.PagerStyle)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLArriba() As Label
            Dim ctrl As New Label()
            Me.LArriba = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LArriba"
            ctrl.Visible = False
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo2() As Label
            Dim ctrl As New Label()
            Me.Titulo2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo2"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            Dim font As FontInfo = __ctrl.Font
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Small
            Dim font As FontInfo = __ctrl.Font
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            font.Names = fontNames
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "Producto"
            column.HeaderText = "Producto"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "NumRecepciones"
            column.HeaderText = "No. Recepciones"
            Me.__BuildControl__control17(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "Volumen"
            column.HeaderText = "Volumen"
            column.DataFormatString = "{0:n}"
            Me.__BuildControl__control19(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "Monto"
            column.HeaderText = "Monto"
            column.DataFormatString = "{0:c}"
            Me.__BuildControl__control21(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As BoundColumn
            Dim column As New BoundColumn()
            column.Visible = False
            column.DataField = "VolDocumentado"
            column.HeaderText = "Vol. Documentado"
            column.DataFormatString = "{0:n}"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As BoundColumn
            Dim column As New BoundColumn()
            column.Visible = False
            column.DataField = "Dif"
            column.HeaderText = "Diferencia"
            column.DataFormatString = "{0:n}"
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As DataGridColumnCollection)
            Dim productoColumn As BoundColumn = Me.__BuildControl__control15()
            __ctrl.Add(productoColumn)
            Dim recepcionesColumn As BoundColumn = Me.__BuildControl__control16()
            __ctrl.Add(recepcionesColumn)
            Dim volumenColumn As BoundColumn = Me.__BuildControl__control18()
            __ctrl.Add(volumenColumn)
            Dim montoColumn As BoundColumn = Me.__BuildControl__control20()
            __ctrl.Add(montoColumn)
            Dim volDocumentadoColumn As BoundColumn = Me.__BuildControl__control22()
            __ctrl.Add(volDocumentadoColumn)
            Dim difColumn As BoundColumn = Me.__BuildControl__control23()
            __ctrl.Add(difColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlTotales() As DataGrid
            Dim ctrl As New DataGrid()
            Me.Totales = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Totales"
            ctrl.Width = New Unit(50.0R, UnitType.Percentage)
            ctrl.HorizontalAlign = HorizontalAlign.Center
            Dim font As FontInfo = ctrl.Font
            Dim fontNames(0) As String
            fontNames(0) = "Verdana"
            font.Names = fontNames
            ctrl.Font.Size = FontUnit.XSmall
            ctrl.GridLines = GridLines.Vertical
            ctrl.CellPadding = 3
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            ctrl.AutoGenerateColumns = False
            ctrl.ShowFooter = True
            Me.__BuildControl__control8(ctrl.SelectedItemStyle)
            Me.__BuildControl__control9(ctrl.EditItemStyle)
            Me.__BuildControl__control10(ctrl.AlternatingItemStyle)
            Me.__BuildControl__control11(ctrl.ItemStyle)
            Me.__BuildControl__control12(ctrl.HeaderStyle)
            Me.__BuildControl__control13(ctrl.FooterStyle)
            Me.__BuildControl__control14(ctrl.Columns)
            Me.__BuildControl__control24(ctrl.PagerStyle)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLAbajo() As Label
            Dim ctrl As New Label()
            Me.LAbajo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LAbajo"
            ctrl.Font.Bold = True
            ctrl.Visible = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDatosArchivos() As DataGrid
            Dim ctrl As New DataGrid()
            Me.DatosArchivos = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DatosArchivos"
            ctrl.Visible = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlforma() As HtmlForm
            Dim ctrl As New HtmlForm()
            Me.forma = ctrl
            ctrl.ID = "forma"
            ctrl.Method = "post"
            ctrl.Name = "forma"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>"))
            Dim panel As Panel = Me.__BuildControlPanelTitulo()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">" & vbCrLf & StrDup(6, vbTab) & "<table style=""Z-INDEX: 0"" class=""TablaAncha"">" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""4"" align=""middle"">"))
            Dim titleLabel As Label = Me.__BuildControlTitulo()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""4"">&nbsp;</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td width=""104"">" & vbCrLf & StrDup(9, vbTab)))
            Dim ivaLabel As Label = Me.__BuildControlLIVA()
            parser.AddParsedSubObject(ivaLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""388""></td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""123""></td>" & vbCrLf & StrDup(8, vbTab) & "<td><A onclick=""window.print();"" href=""#"">Imprimir</A>&nbsp;" & vbCrLf & StrDup(9, vbTab)))
            Dim excelLink As LinkButton = Me.__BuildControlLinkButton1()
            parser.AddParsedSubObject(excelLink)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(9, vbTab)))
            Dim textLink As LinkButton = Me.__BuildControlLinkTexto()
            parser.AddParsedSubObject(textLink)
            Dim titleCheck As CheckBox = Me.__BuildControlChkTitulo()
            parser.AddParsedSubObject(titleCheck)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td width=""104"">Periodo:" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""388"">" & vbCrLf & StrDup(9, vbTab)))
            Dim periodLabel As Label = Me.__BuildControlLPeriodo()
            parser.AddParsedSubObject(periodLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""123"">Fecha Emision:" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(8, vbTab) & "<td>" & vbCrLf & StrDup(9, vbTab)))
            Dim issueDateLabel As Label = Me.__BuildControlLFechaEmision()
            parser.AddParsedSubObject(issueDateLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(9, vbTab)))
            Dim databaseLabel As Label = Me.__BuildControlLBD()
            parser.AddParsedSubObject(databaseLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(6, vbTab) & "</table>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<TR>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</TR>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            Dim title1Label As Label = Me.__BuildControlTitulo1()
            parser.AddParsedSubObject(title1Label)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            Dim dataGrid As DataGrid = Me.__BuildControlDatos()
            parser.AddParsedSubObject(dataGrid)
            Dim topLabel As Label = Me.__BuildControlLArriba()
            parser.AddParsedSubObject(topLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"" align=""middle"">"))
            Dim title2Label As Label = Me.__BuildControlTitulo2()
            parser.AddParsedSubObject(title2Label)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            Dim totalsGrid As DataGrid = Me.__BuildControlTotales()
            parser.AddParsedSubObject(totalsGrid)
            Dim bottomLabel As Label = Me.__BuildControlLAbajo()
            parser.AddParsedSubObject(bottomLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>"))
            Dim filesGrid As DataGrid = Me.__BuildControlDatosArchivos()
            parser.AddParsedSubObject(filesGrid)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab)))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As dispensarios_reporte_dispensarios_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & StrDup(2, vbTab) & "<LINK rel=""stylesheet"" href=""/garretec/css/Estilo1.css""></LINK>" & vbCrLf & StrDup(2, vbTab)))
            parser.AddParsedSubObject(New LiteralControl("<title>.:Control Volumetrico:.</title>"))
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 302, True))
            Dim form As HtmlForm = Me.__BuildControlforma()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 172576633
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
