Imports System.IO
Partial Class subirarchivo2
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Runs InitializeComponent during page initialization, before Page_Load and any button click
    ''' handlers.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Label1.Text = ""
        Dim RutaArchivo As String
        Dim NombreArchivo As String
        ' Keeps only the file name part of the client path and trims trailing dots and spaces, so
        ' "informe.aspx. " becomes "informe.aspx" and its real extension is checked.
        NombreArchivo = Path.GetFileName(Archivo.PostedFile.FileName).TrimEnd("."c, " "c)
        RutaArchivo = Server.MapPath("/garretec/temporales/") & "\" & NombreArchivo
        Try
            'Revisar tipo archivo
            Dim extension As String
            ' Lowercases the extension and drops its dot, so "Foto.JPG" gives "jpg" to match the
            ' lowercase list.
            extension = LCase(Path.GetExtension(NombreArchivo)).TrimStart("."c)
            Dim noPermitidos As String() = {"exe", "com", "bat", "cmd", "sys", "dll", "inf", "ini", _
                "asp", "aspx", "ascx", "ashx", "asmx", "asax", "axd", "master", "config", "cshtml", "vbhtml", _
                "svc", "soap", "rem", "shtml", "shtm", "stm", "cer", "asa", "cdx", "idc", "htr", "printer", "cs", "vb", _
                "htm", "html", "xhtml", "xht", "svg", "svgz", "js", "mjs", "xml", "xsl", "xslt", "hta", "mht", "mhtml", _
                "swf", "vbs", "wsf", "php", "jsp", "pl", "py", "cgi"}
            If Array.IndexOf(noPermitidos, extension) >= 0 Then
                Label1.Text = "Tipo de Archivo no Permitido"
            ElseIf Archivo.PostedFile.ContentLength > 1048576 Then
                ' 1048576 bytes is 1 MB, so a 1572864-byte file is reported as about 1.50MB.
                Label1.Text = "El Archivo sobrepasa el tamaño Permitido que es de 1MB<br><br>El Tamaño de el Archivo es " & FormatNumber((Archivo.PostedFile.ContentLength / 1048576), 2) & "MB"
            Else
                Archivo.PostedFile.SaveAs(RutaArchivo)
            End If
        Catch
            ' Shows the error text but removes the server path from it.
            Label1.Text = Err.Description
            Label1.Text = Replace(Label1.Text, RutaArchivo, "")
            Label1.ForeColor = System.Drawing.Color.Red
        End Try

        ' An empty label means neither a rejection nor an error set a message, so the upload is
        ' reported as done.
        If Label1.Text = "" Then
            Label1.Text = "Archivo Cargado"
            Label1.ForeColor = System.Drawing.Color.Black
        End If
        ' The result panel replaces the upload form whether the file was saved, rejected or
        ' failed.
        PanelCargar.Visible = False
        PanelCargado.Visible = True
    End Sub

    ''' <summary>
    ''' Brings back the upload form for another file.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PanelCargar.Visible = True
        PanelCargado.Visible = False
        Label1.Text = "CARGANDO..."
    End Sub

End Class
