Option Strict On
Option Explicit On

Imports garretec
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
<Global.System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class dispensarios_reporte_dispensarios_op_aspx
    Inherits Global.garretec.reporte_dispensarios_op

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/dispensarios/reporte_dispensarios_op.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies As String() = New String(3) {}
            dependencies(0) = "~/dispensarios/reporte_dispensarios_op.aspx"
            dependencies(1) = "~/dispensarios/reporte_dispensarios_op.aspx.vb"
            dependencies(2) = "~/comunes/title.asp"
            dependencies(3) = "~/comunes/arriba_reporte.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLRazonSocial() As Label
        Dim ctrl As Label = New Label()
        Me.LRazonSocial = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRazonSocial"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLSiglas() As Label
        Dim ctrl As Label = New Label()
        Me.LSiglas = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSiglas"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLDireccion() As Label
        Dim ctrl As Label = New Label()
        Me.LDireccion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LDireccion"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLCiudad() As Label
        Dim ctrl As Label = New Label()
        Me.LCiudad = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LCiudad"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLRFC() As Label
        Dim ctrl As Label = New Label()
        Me.LRFC = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRFC"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLTelefono() As Label
        Dim ctrl As Label = New Label()
        Me.LTelefono = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTelefono"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLFax() As Label
        Dim ctrl As Label = New Label()
        Me.LFax = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LFax"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlPanelTitulo() As Panel
        Dim ctrl As Panel = New Panel()
        Me.PanelTitulo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "PanelTitulo"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("<table>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab &
            "<td valign=""top""><img src=""/garretec/design/selvoto.gif"" >&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & "<td><b>"))
        Dim razonSocial As Label = Me.__BuildControlLRazonSocial()
        parser.AddParsedSubObject(razonSocial)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & "("))
        Dim siglas As Label = Me.__BuildControlLSiglas()
        parser.AddParsedSubObject(siglas)
        parser.AddParsedSubObject(New LiteralControl(")<br>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim direccion As Label = Me.__BuildControlLDireccion()
        parser.AddParsedSubObject(direccion)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim ciudad As Label = Me.__BuildControlLCiudad()
        parser.AddParsedSubObject(ciudad)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "RFC" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab))
        Dim rfc As Label = Me.__BuildControlLRFC()
        parser.AddParsedSubObject(rfc)
        parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "Tel.:"))
        Dim telefono As Label = Me.__BuildControlLTelefono()
        parser.AddParsedSubObject(telefono)
        parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp; " & vbCrLf & vbTab & vbTab & vbTab & vbTab & "Fax.:"))
        Dim fax As Label = Me.__BuildControlLFax()
        parser.AddParsedSubObject(fax)
        parser.AddParsedSubObject(New LiteralControl("</b>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf &
            "</table>" & vbCrLf))
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlTitulo() As Label
        Dim ctrl As Label = New Label()
        Me.Titulo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Titulo"
        ctrl.ForeColor = Color.Black
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLPeriodo() As Label
        Dim ctrl As Label = New Label()
        Me.LPeriodo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LPeriodo"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLFechaEmision() As Label
        Dim ctrl As Label = New Label()
        Me.LFechaEmision = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LFechaEmision"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLIVA() As Label
        Dim ctrl As Label = New Label()
        Me.LIVA = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LIVA"
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLinkButton1() As LinkButton
        Dim ctrl As LinkButton = New LinkButton()
        Me.LinkButton1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LinkButton1"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Excel"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlChkTitulo() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        Me.ChkTitulo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ChkTitulo"
        ctrl.Text = "Con Titulo"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlTitulo1() As Label
        Dim ctrl As Label = New Label()
        Me.Titulo1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Titulo1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.Smaller
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = Color.White
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control3(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.Smaller
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control4(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.XSmall
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.BackColor = Color.FromArgb(204, 204, 204)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.XSmall
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.White
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control7(ByVal __ctrl As DataGridPagerStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.Black
        __ctrl.BackColor = Color.FromArgb(153, 153, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlDatos() As DataGrid
        Dim ctrl As DataGrid = New DataGrid()
        Me.Datos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Datos"
        ctrl.Width = New Unit(95.0R, UnitType.Percentage)
        ctrl.HorizontalAlign = HorizontalAlign.Center
        ctrl.Font.Names = New String() {"Verdana"}
        ctrl.Font.Size = FontUnit.XSmall
        ctrl.GridLines = GridLines.Vertical
        ctrl.CellPadding = 3
        ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        ctrl.BorderStyle = BorderStyle.Solid
        ctrl.BorderColor = Color.FromArgb(153, 153, 153)
        Me.__BuildControl__control2(ctrl.SelectedItemStyle)
        Me.__BuildControl__control3(ctrl.EditItemStyle)
        Me.__BuildControl__control4(ctrl.AlternatingItemStyle)
        Me.__BuildControl__control5(ctrl.ItemStyle)
        Me.__BuildControl__control6(ctrl.HeaderStyle)
        Me.__BuildControl__control7(ctrl.PagerStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLArriba() As Label
        Dim ctrl As Label = New Label()
        Me.LArriba = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LArriba"
        ctrl.Font.Bold = True
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlTitulo2() As Label
        Dim ctrl As Label = New Label()
        Me.Titulo2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Titulo2"
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.Smaller
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = Color.White
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.Smaller
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control10(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.XSmall
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control11(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.XSmall
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.White
        __ctrl.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
        __ctrl.Font.Size = FontUnit.Small
        __ctrl.Font.Names = New String() {"Verdana"}
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = HorizontalAlign.Right
        __ctrl.BackColor = Color.FromArgb(204, 204, 204)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control15() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Producto"
        column.HeaderText = "Producto"
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control16() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "NumRecepciones"
        column.HeaderText = "No. Recepciones"
        Me.__BuildControl__control17(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control18() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Volumen"
        column.HeaderText = "Volumen"
        column.DataFormatString = "{0:n}"
        Me.__BuildControl__control19(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control20() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Monto"
        column.HeaderText = "Monto"
        column.DataFormatString = "{0:c}"
        Me.__BuildControl__control21(column.ItemStyle)
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control22() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.Visible = False
        column.DataField = "VolDocumentado"
        column.HeaderText = "Vol. Documentado"
        column.DataFormatString = "{0:n}"
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control23() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.Visible = False
        column.DataField = "Dif"
        column.HeaderText = "Diferencia"
        column.DataFormatString = "{0:n}"
        Return column
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control14(ByVal __ctrl As DataGridColumnCollection)
        Dim producto As BoundColumn = Me.__BuildControl__control15()
        __ctrl.Add(producto)
        Dim numRecepciones As BoundColumn = Me.__BuildControl__control16()
        __ctrl.Add(numRecepciones)
        Dim volumen As BoundColumn = Me.__BuildControl__control18()
        __ctrl.Add(volumen)
        Dim monto As BoundColumn = Me.__BuildControl__control20()
        __ctrl.Add(monto)
        Dim volDocumentado As BoundColumn = Me.__BuildControl__control22()
        __ctrl.Add(volDocumentado)
        Dim dif As BoundColumn = Me.__BuildControl__control23()
        __ctrl.Add(dif)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control24(ByVal __ctrl As DataGridPagerStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = Color.Black
        __ctrl.BackColor = Color.FromArgb(153, 153, 153)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlTotales() As DataGrid
        Dim ctrl As DataGrid = New DataGrid()
        Me.Totales = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Totales"
        ctrl.Width = New Unit(50.0R, UnitType.Percentage)
        ctrl.HorizontalAlign = HorizontalAlign.Center
        ctrl.Font.Names = New String() {"Verdana"}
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

    <DebuggerNonUserCode()> _
    Private Function __BuildControlLAbajo() As Label
        Dim ctrl As Label = New Label()
        Me.LAbajo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LAbajo"
        ctrl.Font.Bold = True
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlDatosArchivos() As DataGrid
        Dim ctrl As DataGrid = New DataGrid()
        Me.DatosArchivos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "DatosArchivos"
        ctrl.Visible = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlforma() As HtmlForm
        Dim ctrl As HtmlForm = New HtmlForm()
        Me.forma = ctrl
        ctrl.ID = "forma"
        ctrl.Name = "forma"
        ctrl.Method = "post"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>"))
        Dim panel As Panel = Me.__BuildControlPanelTitulo()
        parser.AddParsedSubObject(panel)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<table class=""TablaAncha"">" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" colSpan=""3"">"))
        Dim titulo As Label = Me.__BuildControlTitulo()
        parser.AddParsedSubObject(titulo)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Periodo:" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        Dim periodo As Label = Me.__BuildControlLPeriodo()
        parser.AddParsedSubObject(periodo)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>Fecha Emision:" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        Dim fechaEmision As Label = Me.__BuildControlLFechaEmision()
        parser.AddParsedSubObject(fechaEmision)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        Dim iva As Label = Me.__BuildControlLIVA()
        parser.AddParsedSubObject(iva)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td><A onclick=""window.print();"" href=""#"">Imprimir</A>&nbsp;" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        Dim excel As LinkButton = Me.__BuildControlLinkButton1()
        parser.AddParsedSubObject(excel)
        Dim conTitulo As CheckBox = Me.__BuildControlChkTitulo()
        parser.AddParsedSubObject(conTitulo)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">"))
        Dim titulo1 As Label = Me.__BuildControlTitulo1()
        parser.AddParsedSubObject(titulo1)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">"))
        Dim datosGrid As DataGrid = Me.__BuildControlDatos()
        parser.AddParsedSubObject(datosGrid)
        Dim arriba As Label = Me.__BuildControlLArriba()
        parser.AddParsedSubObject(arriba)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" height=""20"">"))
        Dim titulo2 As Label = Me.__BuildControlTitulo2()
        parser.AddParsedSubObject(titulo2)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td height=""20"">&nbsp;</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">"))
        Dim totalesGrid As DataGrid = Me.__BuildControlTotales()
        parser.AddParsedSubObject(totalesGrid)
        Dim abajo As Label = Me.__BuildControlLAbajo()
        parser.AddParsedSubObject(abajo)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td>"))
        Dim archivos As DataGrid = Me.__BuildControlDatosArchivos()
        parser.AddParsedSubObject(archivos)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
            vbTab & vbTab & vbTab & "</table>" & vbCrLf &
            vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As dispensarios_reporte_dispensarios_op_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf &
            "<HTML>" & vbCrLf &
            vbTab & "<HEAD>" & vbCrLf &
            vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf &
            vbTab & vbTab))
        parser.AddParsedSubObject(New LiteralControl("<title>.:Control Volumetrico:.</title>"))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab))
        Dim form As HtmlForm = Me.__BuildControlforma()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1249335349
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
