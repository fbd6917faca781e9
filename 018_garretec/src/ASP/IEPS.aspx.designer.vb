Option Explicit On


Imports garretec
Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class ieps_aspx
    Inherits Global.System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState, System.Web.IHttpAsyncHandler

    Private Shared __initialized As Boolean

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/IEPS.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/IEPS.aspx"
            dependencies(1) = "~/comunes/teclado_numerico.asp"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
        Me.AspCompatMode = True
    End Sub

    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile,Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property
    
    '''<summary>
    '''SupportAutoEvents property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Overloads Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return false
        End Get
    End Property
    
    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As global_asax
        Get
            Return CType(Me.Context.ApplicationInstance,global_asax)
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As ieps_aspx)
        Me.InitializeCulture()
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        Me.WriteUTF8ResourceString(__w, 0, 2675, False)
        Dim conexion As Object = Server.CreateObject("Adodb.Connection")
        Dim fechaInicio, fechaFin, mesActual, mes As Object
        Dim rs As Object = Server.CreateObject("Adodb.Recordset")
        conexion.ConnectionString = Application("ConexionAsp")
        Dim sql As Object
        conexion.Open()
        sql = "Select Producto, Descripcion, Precio From TProductos  Where Producto > 0 and Tipo = 1"
        rs.Open(sql, conexion, 2, 3)
        Do While Not rs.EOF
            Response.Write("<input name='Producto' type=radio id='" + rs("Producto").value.ToString() + "' value='" + rs("Precio").value.ToString() + "'>" + rs("Descripcion").value + "<br>")
            rs.MoveNext()
        Loop
        rs.Close()
        conexion.Close()
        __w.Write("</b></font>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        fechaInicio = "01-07-2009 00:00"
        fechaFin = "01-08-2009 00:00"
        mes = Month(Now)
        mesActual = mes
        If Year(Now) = 2009 Then
            mes = mes + 12
        End If
        If Now > CDate(fechaInicio) Then
            mes = 18
        End If
        Response.Write("<input checked id='Mes' name='Mes' type=radio value='" & mes.ToString() & "'>Mes Actual (" & UCase(MonthName(CInt(mesActual), False)) & ")<br>")
        If Now < CDate(fechaFin) Then
            Response.Write("<input id='Mes' name='Mes' type=radio value='" & (mes - 1).ToString() & "'>Mes Anterior (" & UCase(MonthName(CInt(mesActual - 1), False)) & ")")
        End If
        Me.WriteUTF8ResourceString(__w, 2675, 508, True)
        Me.WriteUTF8ResourceString(__w, 3183, 2870, True)
        Me.WriteUTF8ResourceString(__w, 6053, 1943, True)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1618563296
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overridable Function BeginProcessRequest(ByVal context As System.Web.HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
