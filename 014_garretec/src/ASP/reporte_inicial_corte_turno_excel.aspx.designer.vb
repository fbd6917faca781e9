Option Strict On
Option Explicit On

Imports garretec
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class gasolinera_corteturno_reporte_inicial_corte_turno_excel_aspx
        Inherits Global.garretec.reporte_inicial_corte_turno_excel

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/gasolinera/corteturno/reporte_inicial_corte_turno_excel.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String(3) {}
                dependencies(0) = "~/gasolinera/corteturno/reporte_inicial_corte_turno_excel.aspx"
                dependencies(1) = "~/gasolinera/corteturno/reporte_inicial_corte_turno_excel.aspx.vb"
                dependencies(2) = "~/comunes/title.asp"
                dependencies(3) = "~/comunes/arriba_reporte_excel.asp"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControlLRazonSocial() As Label
            Dim lbl As New Label()
            LRazonSocial = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LRazonSocial"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLSiglas() As Label
            Dim lbl As New Label()
            LSiglas = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LSiglas"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLDireccion() As Label
            Dim lbl As New Label()
            LDireccion = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LDireccion"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLCiudad() As Label
            Dim lbl As New Label()
            LCiudad = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LCiudad"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLRFC() As Label
            Dim lbl As New Label()
            LRFC = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LRFC"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLTelefono() As Label
            Dim lbl As New Label()
            LTelefono = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LTelefono"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLFax() As Label
            Dim lbl As New Label()
            LFax = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LFax"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo() As Label
            Dim lbl As New Label()
            Titulo = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Titulo"
            lbl.ForeColor = Color.Black
            Dim accessor As IParserAccessor = lbl
            accessor.AddParsedSubObject(New LiteralControl("Reporte Corte de Turno"))
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLPeriodo() As Label
            Dim lbl As New Label()
            LPeriodo = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LPeriodo"
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLFechaEmision() As Label
            Dim lbl As New Label()
            LFechaEmision = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LFechaEmision"
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLinkButton1() As LinkButton
            Dim btn As New LinkButton()
            LinkButton1 = btn
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "LinkButton1"
            Dim accessor As IParserAccessor = btn
            accessor.AddParsedSubObject(New LiteralControl("Excel"))
            Return btn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlChkTitulo() As CheckBox
            Dim chk As New CheckBox()
            ChkTitulo = chk
            chk.ApplyStyleSheetSkin(Me)
            chk.ID = "ChkTitulo"
            chk.Text = "Con Titulo"
            Return chk
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo1() As Label
            Dim lbl As New Label()
            Titulo1 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Titulo1"
            Dim accessor As IParserAccessor = lbl
            accessor.AddParsedSubObject(New LiteralControl("Detalle de Posiciones de Carga"))
            Return lbl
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
            __ctrl.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(5.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "PC"
            col.HeaderText = "PC"
            __BuildControl__control9(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As BoundColumn
            Dim col As New BoundColumn()
            col.Visible = False
            col.DataField = "P"
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(20.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Producto"
            col.HeaderText = "Producto"
            __BuildControl__control12(col.HeaderStyle)
            __BuildControl__control13(col.ItemStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Volumen"
            col.HeaderText = "Volumen"
            __BuildControl__control15(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Monto"
            col.HeaderText = "Monto"
            __BuildControl__control17(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "TotalizadorInicial"
            col.HeaderText = "Totalizador Inicial"
            __BuildControl__control19(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "TotalizadorFinal"
            col.HeaderText = "Totalizador Final"
            __BuildControl__control21(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(15.0R, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Diferencia"
            col.HeaderText = "Diferencia Totalizadores"
            __BuildControl__control23(col.HeaderStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(ByVal __ctrl As DataGridColumnCollection)
            Dim pcColumn As BoundColumn = __BuildControl__control8()
            __ctrl.Add(pcColumn)
            Dim pColumn As BoundColumn = __BuildControl__control10()
            __ctrl.Add(pColumn)
            Dim productoColumn As BoundColumn = __BuildControl__control11()
            __ctrl.Add(productoColumn)
            Dim volumenColumn As BoundColumn = __BuildControl__control14()
            __ctrl.Add(volumenColumn)
            Dim montoColumn As BoundColumn = __BuildControl__control16()
            __ctrl.Add(montoColumn)
            Dim inicialColumn As BoundColumn = __BuildControl__control18()
            __ctrl.Add(inicialColumn)
            Dim finalColumn As BoundColumn = __BuildControl__control20()
            __ctrl.Add(finalColumn)
            Dim diferenciaColumn As BoundColumn = __BuildControl__control22()
            __ctrl.Add(diferenciaColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlDatos() As DataGrid
            Dim grid As New DataGrid()
            Datos = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "Datos"
            grid.BorderColor = Color.FromArgb(153, 153, 153)
            grid.BorderStyle = BorderStyle.Solid
            grid.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            grid.CellPadding = 3
            grid.GridLines = GridLines.Vertical
            grid.Font.Size = FontUnit.XSmall
            grid.Font.Names = New String() {"Verdana"}
            grid.HorizontalAlign = HorizontalAlign.Center
            grid.Width = New Unit(95.0R, UnitType.Percentage)
            grid.AutoGenerateColumns = False
            __BuildControl__control2(grid.SelectedItemStyle)
            __BuildControl__control3(grid.EditItemStyle)
            __BuildControl__control4(grid.AlternatingItemStyle)
            __BuildControl__control5(grid.ItemStyle)
            __BuildControl__control6(grid.HeaderStyle)
            __BuildControl__control7(grid.Columns)
            __BuildControl__control24(grid.PagerStyle)
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLArriba() As Label
            Dim lbl As New Label()
            LArriba = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LArriba"
            lbl.Visible = False
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTitulo2() As Label
            Dim lbl As New Label()
            Titulo2 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Titulo2"
            Dim accessor As IParserAccessor = lbl
            accessor.AddParsedSubObject(New LiteralControl("Totales"))
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Smaller
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.XSmall
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.White
            __ctrl.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Size = FontUnit.Small
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Producto"
            col.HeaderText = "Producto"
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Volumen"
            col.HeaderText = "Volumen"
            col.DataFormatString = "{0:n}"
            __BuildControl__control34(col.ItemStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As BoundColumn
            Dim col As New BoundColumn()
            col.DataField = "Monto"
            col.HeaderText = "Monto"
            col.DataFormatString = "{0:c}"
            __BuildControl__control36(col.ItemStyle)
            Return col
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As DataGridColumnCollection)
            Dim productoColumn As BoundColumn = __BuildControl__control32()
            __ctrl.Add(productoColumn)
            Dim volumenColumn As BoundColumn = __BuildControl__control33()
            __ctrl.Add(volumenColumn)
            Dim montoColumn As BoundColumn = __BuildControl__control35()
            __ctrl.Add(montoColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = Color.Black
            __ctrl.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlTotales() As DataGrid
            Dim grid As New DataGrid()
            Totales = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "Totales"
            grid.BorderColor = Color.FromArgb(153, 153, 153)
            grid.BorderStyle = BorderStyle.Solid
            grid.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            grid.CellPadding = 3
            grid.GridLines = GridLines.Vertical
            grid.Font.Size = FontUnit.XSmall
            grid.Font.Names = New String() {"Verdana"}
            grid.HorizontalAlign = HorizontalAlign.Center
            grid.Width = New Unit(50.0R, UnitType.Percentage)
            grid.ShowFooter = True
            grid.AutoGenerateColumns = False
            __BuildControl__control25(grid.SelectedItemStyle)
            __BuildControl__control26(grid.EditItemStyle)
            __BuildControl__control27(grid.AlternatingItemStyle)
            __BuildControl__control28(grid.ItemStyle)
            __BuildControl__control29(grid.HeaderStyle)
            __BuildControl__control30(grid.FooterStyle)
            __BuildControl__control31(grid.Columns)
            __BuildControl__control37(grid.PagerStyle)
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLAbajo() As Label
            Dim lbl As New Label()
            LAbajo = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "LAbajo"
            lbl.Visible = False
            lbl.Font.Bold = True
            Return lbl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlforma() As HtmlForm
            Dim frm As New HtmlForm()
            forma = frm
            frm.ID = "forma"
            frm.Name = "forma"
            frm.Method = "post"
            Dim razonSocial As Label = __BuildControlLRazonSocial()
            Dim accessor As IParserAccessor = frm
            accessor.AddParsedSubObject(razonSocial)
            Dim siglas As Label = __BuildControlLSiglas()
            accessor.AddParsedSubObject(siglas)
            Dim direccion As Label = __BuildControlLDireccion()
            accessor.AddParsedSubObject(direccion)
            Dim ciudad As Label = __BuildControlLCiudad()
            accessor.AddParsedSubObject(ciudad)
            Dim rfc As Label = __BuildControlLRFC()
            accessor.AddParsedSubObject(rfc)
            Dim telefono As Label = __BuildControlLTelefono()
            accessor.AddParsedSubObject(telefono)
            Dim fax As Label = __BuildControlLFax()
            accessor.AddParsedSubObject(fax)
            Dim tituloLabel As Label = __BuildControlTitulo()
            accessor.AddParsedSubObject(tituloLabel)
            Dim periodo As Label = __BuildControlLPeriodo()
            accessor.AddParsedSubObject(periodo)
            Dim fechaEmision As Label = __BuildControlLFechaEmision()
            accessor.AddParsedSubObject(fechaEmision)
            Dim excelButton As LinkButton = __BuildControlLinkButton1()
            accessor.AddParsedSubObject(excelButton)
            Dim conTitulo As CheckBox = __BuildControlChkTitulo()
            accessor.AddParsedSubObject(conTitulo)
            Dim titulo1Label As Label = __BuildControlTitulo1()
            accessor.AddParsedSubObject(titulo1Label)
            Dim datosGrid As DataGrid = __BuildControlDatos()
            accessor.AddParsedSubObject(datosGrid)
            Dim arriba As Label = __BuildControlLArriba()
            accessor.AddParsedSubObject(arriba)
            Dim titulo2Label As Label = __BuildControlTitulo2()
            accessor.AddParsedSubObject(titulo2Label)
            Dim totalesGrid As DataGrid = __BuildControlTotales()
            accessor.AddParsedSubObject(totalesGrid)
            Dim abajo As Label = __BuildControlLAbajo()
            accessor.AddParsedSubObject(abajo)
            frm.SetRenderMethodDelegate(New RenderMethod(AddressOf __Renderforma))
            Return frm
        End Function

        Private Sub __Renderforma(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            If CDbl(Request("ConTitulo")) = 1 Then
                __w.Write("<table ID=""Table1"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><b>")
                parameterContainer.Controls(0).RenderControl(__w)
                __w.Write(vbCrLf & vbTab & vbTab & vbTab & "(")
                parameterContainer.Controls(1).RenderControl(__w)
                __w.Write(")<br>" & vbCrLf & vbTab & vbTab & vbTab)
                parameterContainer.Controls(2).RenderControl(__w)
                __w.Write("<br>" & vbCrLf & vbTab & vbTab & vbTab)
                parameterContainer.Controls(3).RenderControl(__w)
                __w.Write("<br>" & vbCrLf & vbTab & vbTab & vbTab & "RFC" & vbCrLf & vbTab & vbTab & vbTab)
                parameterContainer.Controls(4).RenderControl(__w)
                __w.Write("&nbsp;&nbsp;&nbsp; " & vbCrLf & vbTab & vbTab & vbTab & "Tel.:")
                parameterContainer.Controls(5).RenderControl(__w)
                __w.Write("&nbsp;&nbsp;&nbsp; " & vbCrLf & vbTab & vbTab & vbTab & "Fax.:")
                parameterContainer.Controls(6).RenderControl(__w)
                __w.Write("</b>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab)
            End If
            __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""TablaAncha"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" colSpan=""3"">")
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Hasta la Fecha:" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            parameterContainer.Controls(8).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Fecha Emision:" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            parameterContainer.Controls(9).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><A onclick=""window.print();"" href=""#"">Imprimir</A>&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            parameterContainer.Controls(10).RenderControl(__w)
            parameterContainer.Controls(11).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
            parameterContainer.Controls(12).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
            parameterContainer.Controls(13).RenderControl(__w)
            parameterContainer.Controls(14).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" height=""20"">")
            parameterContainer.Controls(15).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
            parameterContainer.Controls(16).RenderControl(__w)
            parameterContainer.Controls(17).RenderControl(__w)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As gasolinera_corteturno_reporte_inicial_corte_turno_excel_aspx)
            InitializeCulture()
            Dim frm As HtmlForm
            Dim accessor As IParserAccessor = __ctrl
            accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & vbTab & vbTab))
            accessor.AddParsedSubObject(New LiteralControl("<title>.:Control Volumetrico:.</title>"))
            accessor.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab))
            frm = __BuildControlforma()
            accessor.AddParsedSubObject(frm)
            accessor.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1375304298
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
