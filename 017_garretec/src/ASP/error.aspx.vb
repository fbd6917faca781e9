Imports garretec
Imports System.Web.UI

Namespace Global.ASP
''' <summary>
''' Lays out the error page as one table: a title, four plain labels, an error label, a SQL label,
''' and a button that goes back one step in browser history.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class comunes_error_aspx
    Inherits garretec._error

    ''' <summary>
    ''' Shared by all instances, so only the first construction builds the dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the wrapped list that FrameworkInitialize passes on; it is Nothing before the first
    ''' instance exists.
    ''' </summary>
    Private Shared __fileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/comunes/error.aspx"
        ' Only the first construction records the markup file and its code file as the two tracked
        ' entries.
        If Not __initialized Then
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/comunes/error.aspx"
            dependencies(1) = "~/comunes/error.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Runs on every construction, not just the first, setting the timeout for this instance's
        ' request.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' With False, handlers are not wired by method name, so the inherited class has to attach them
    ''' itself.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Writes the head with its style sheet link, opens the body and the table, adds the "Ocurrio
    ''' un Error" title row, and leaves a cell open for Label1.
    ''' </summary>
    Private Function __BuildControl__control2() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl(vbCrLf & "<HTML>" & vbCrLf & _
            vbTab & "<HEAD>" & vbCrLf & _
            vbTab & vbTab & "<META http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">" & vbCrLf & _
            vbTab & vbTab & "<LINK href=""/garretec/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf & _
            vbTab & "</HEAD>" & vbCrLf & _
            vbTab & "<body>" & vbCrLf & _
            vbTab & vbTab & "<table class=""TablaAncha"">" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td align=""middle""><font color=""#0033cc"" size=""4"">Ocurrio un Error</font><br>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">")
        Return literal
    End Function

    ''' <summary>
    ''' Label1 is the only label with its own look: bold, blue from RGB 0, 0, 192, a larger font
    ''' size and Verdana as the sole font name; the style sheet theme is applied first.
    ''' </summary>
    Private Function __BuildControlLabel1() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        Label1 = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label1"
        label.Font.Bold = True
        label.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        label.Font.Size = System.Web.UI.WebControls.FontUnit.Larger
        Dim font As System.Web.UI.WebControls.FontInfo = label.Font
        ' An upper bound of 0 gives an array with exactly one slot, so Verdana is the only name in
        ' the list.
        Dim names As String() = New String(0) {}
        names(0) = "Verdana"
        font.Names = names
        Return label
    End Function

    ''' <summary>
    ''' Closes Label1's cell, adds a row holding a horizontal rule, and opens the cell that Label2
    ''' fills; __BuildControl__control7 produces the same markup.
    ''' </summary>
    Private Function __BuildControl__control3() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        Return literal
    End Function

    ''' <summary>
    ''' Label2, Label3 and Label4 get only the theme and an ID, so their look comes from the theme
    ''' and from whatever the page code sets.
    ''' </summary>
    Private Function __BuildControlLabel2() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        Label2 = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label2"
        Return label
    End Function

    ''' <summary>
    ''' This markup and __BuildControl__control5 are the same; each closes one label's cell and
    ''' opens a new row, so every label sits on its own row.
    ''' </summary>
    Private Function __BuildControl__control4() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        Return literal
    End Function

    Private Function __BuildControlLabel3() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        Label3 = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label3"
        Return label
    End Function

    Private Function __BuildControl__control5() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        Return literal
    End Function

    Private Function __BuildControlLabel4() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        Label4 = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "Label4"
        Return label
    End Function

    ''' <summary>
    ''' Closes Label4's row, adds a rule row, and opens the cell for LError.
    ''' </summary>
    Private Function __BuildControl__control6() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td><hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        Return literal
    End Function

    ''' <summary>
    ''' LError and LSQL are both red, which sets them apart from the four labels above them.
    ''' </summary>
    Private Function __BuildControlLError() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        LError = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "LError"
        label.ForeColor = System.Drawing.Color.Red
        Return label
    End Function

    ''' <summary>
    ''' Closes LError's cell, adds a rule row, and opens the cell for LSQL.
    ''' </summary>
    Private Function __BuildControl__control7() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        Return literal
    End Function

    Private Function __BuildControlLSQL() As System.Web.UI.WebControls.Label
        Dim label As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
        LSQL = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "LSQL"
        label.ForeColor = System.Drawing.Color.Red
        Return label
    End Function

    ''' <summary>
    ''' Ends the page: a rule row, an instruction line, and an Aceptar button whose onclick runs
    ''' history.go('-1') in the browser without posting back, then closes the table, body and HTML
    ''' tags.
    ''' </summary>
    Private Function __BuildControl__control8() As LiteralControl
        Dim literal As LiteralControl = New LiteralControl("</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<P align=""center""><FONT face=""Verdana"" color=""#111111"" size=""2"">Presione Aceptar para " & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "regresar a la p�gina anterior</FONT></P>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<INPUT id=""Button1"" onclick=""history.go('-1')"" type=""button"" value=""Aceptar"" name=""Button1"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & "</table>" & vbCrLf & _
            vbTab & "</body>" & vbCrLf & _
            "</HTML>" & vbCrLf)
        Return literal
    End Function

    ''' <summary>
    ''' The locals are declared in a different order from their use; only the order of the
    ''' AddParsedSubObject calls below sets the layout.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_error_aspx)
        InitializeCulture()
        Dim headLiteral As LiteralControl = __BuildControl__control2()
        Dim errorLabel As System.Web.UI.WebControls.Label
        Dim afterErrorLiteral As LiteralControl
        Dim sqlLabel As System.Web.UI.WebControls.Label
        Dim tailLiteral As LiteralControl
        Dim label1Control As System.Web.UI.WebControls.Label
        Dim afterLabel1Literal As LiteralControl
        Dim label2Control As System.Web.UI.WebControls.Label
        Dim afterLabel2Literal As LiteralControl
        Dim label3Control As System.Web.UI.WebControls.Label
        Dim afterLabel3Literal As LiteralControl
        Dim label4Control As System.Web.UI.WebControls.Label
        Dim afterLabel4Literal As LiteralControl
        ' Each label goes between the literal that opens its cell and the one that closes it;
        ' swapping any two calls would break the nesting of the table's rows and cells.
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(headLiteral)
        label1Control = __BuildControlLabel1()
        parser.AddParsedSubObject(label1Control)
        afterLabel1Literal = __BuildControl__control3()
        parser.AddParsedSubObject(afterLabel1Literal)
        label2Control = __BuildControlLabel2()
        parser.AddParsedSubObject(label2Control)
        afterLabel2Literal = __BuildControl__control4()
        parser.AddParsedSubObject(afterLabel2Literal)
        label3Control = __BuildControlLabel3()
        parser.AddParsedSubObject(label3Control)
        afterLabel3Literal = __BuildControl__control5()
        parser.AddParsedSubObject(afterLabel3Literal)
        label4Control = __BuildControlLabel4()
        parser.AddParsedSubObject(label4Control)
        afterLabel4Literal = __BuildControl__control6()
        parser.AddParsedSubObject(afterLabel4Literal)
        errorLabel = __BuildControlLError()
        parser.AddParsedSubObject(errorLabel)
        afterErrorLiteral = __BuildControl__control7()
        parser.AddParsedSubObject(afterErrorLiteral)
        sqlLabel = __BuildControlLSQL()
        parser.AddParsedSubObject(sqlLabel)
        tailLiteral = __BuildControl__control8()
        parser.AddParsedSubObject(tailLiteral)
    End Sub

    ''' <summary>
    ''' The tree is built before the dependencies are attached, and ValidateInput is called last so
    ''' request values read afterwards are checked.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed constant, so every instance of this page type reports the same value.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -2117506181
    End Function

    ''' <summary>
    ''' Adds nothing of its own and passes the context straight to the inherited handling.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
