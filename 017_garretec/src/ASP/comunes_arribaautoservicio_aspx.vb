Imports garretec
Imports System.Web.UI

Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class comunes_arribaautoservicio_aspx
    Inherits garretec.arribaautoservicio
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared by all instances of this page, so the dependency list is built by the first
    ''' construction only and reused by every later one.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Stays Nothing until the first instance is built; FrameworkInitialize hands it to
    ''' AddWrappedFileDependencies.
    ''' </summary>
    Private Shared __fileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/comunes/arribaautoservicio.aspx"
        ' The first construction records the markup file and its code file, so a change to either
        ' is tracked for this page.
        If Not __initialized Then
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/comunes/arribaautoservicio.aspx"
            dependencies(1) = "~/comunes/arribaautoservicio.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Runs on every construction, unlike the block above, and sets the timeout for the request
        ' this instance serves.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means handlers such as Page_Load are not bound by name, so the inherited
    ''' class must attach its own handlers.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl(vbCrLf & "<HTML>" & vbCrLf & vbTab & "<HEAD>" & vbCrLf & vbTab & "</HEAD>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    Private Function __BuildControl__control3() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & "<table width=""100%"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
        Return literal
    End Function

    ''' <summary>
    ''' Stores the label in the inherited LPosiciones field so page code can set its text, and
    ''' applies the style sheet theme before the ID is set.
    ''' </summary>
    Private Function __BuildControlLPosiciones() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        LPosiciones = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "LPosiciones"
        Return label
    End Function

    Private Function __BuildControl__control4() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab)
        Return literal
    End Function

    ''' <summary>
    ''' Fills the form in order: opening table markup, the LPosiciones label, then the markup that
    ''' closes the cell, row and table; any other order would leave the label outside its cell.
    ''' </summary>
    Private Function __BuildControlforma() As System.Web.UI.HtmlControls.HtmlForm
        Dim form As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
        forma = form
        form.ID = "forma"
        form.Method = "post"
        Dim openingLiteral As LiteralControl = __BuildControl__control3()
        Dim positionsLabel As System.Web.UI.WebControls.Label
        Dim closingLiteral As LiteralControl
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(openingLiteral)
        positionsLabel = __BuildControlLPosiciones()
        parser.AddParsedSubObject(positionsLabel)
        closingLiteral = __BuildControl__control4()
        parser.AddParsedSubObject(closingLiteral)
        Return form
    End Function

    Private Function __BuildControl__control5() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</HTML>" & vbCrLf)
        Return literal
    End Function

    ''' <summary>
    ''' Adds children in render order; the first literal opens the HTML and body tags that only the
    ''' last literal closes.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_arribaautoservicio_aspx)
        InitializeCulture()
        Dim headLiteral As LiteralControl = __BuildControl__control2()
        Dim form As System.Web.UI.HtmlControls.HtmlForm
        Dim tailLiteral As LiteralControl
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(headLiteral)
        form = __BuildControlforma()
        parser.AddParsedSubObject(form)
        tailLiteral = __BuildControl__control5()
        parser.AddParsedSubObject(tailLiteral)
    End Sub

    ''' <summary>
    ''' The tree is built before the dependencies are attached, and ValidateInput comes last so
    ''' request values the page reads later are checked.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return -1380375646
    End Function

    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
