' Exports movement rows between two dates to a text file, then sends the browser to a URL that
' carries the file's physical path. Page_Load checks the FechaInicial and FechaFinal request
' values and opens a connection from application state. It runs a query that returns each row
' already formatted as one comma-separated line and writes those lines through a FileSystemObject.
' Failures redirect to the error page or set Label1.
Imports System.Data.SqlClient
Partial Class exporta
    Inherits System.Web.UI.Page

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dr As SqlDataReader = Nothing
        Dim cn As SqlConnection = Nothing
        Dim cm As New SqlCommand

        Dim SQL As String = ""     'para guardar SQL

        Dim FechaF, FechaI As String

        Dim conex As String = Application("Conexion")

        FechaI = Request.Item("FechaInicial")
        FechaF = Request.Item("FechaFinal")

        ' Both values must parse as dates; otherwise nothing is queried or written.
        If IsDate(FechaI) And IsDate(FechaF) Then
            Try 'Conectar con Base de datos
                cn = New SqlConnection(conex)
                cn.Open()
                cm.Connection = cn
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))

            End Try

            Dim AutoAbrir, Fso, Archivo
            Try
                ' Set DateFormat dmy makes the server read the two string parameters as
                ' day-month-year. Str pads each number to a fixed width, for example Str(Monto,
                ' 10, 2). Only rows with TipoMov 2 and NumPosCarga above zero are kept.
                SQL = "Set DateFormat dmy Select Convert(char(19), Fecha, 20) +','+Str(NumMov, 7) +','+Str(NumEs, 7) +','+Str(NumPosCarga, 2) +','+SubString(TMovs.Descripcion, 1, 15) +','+SubString(TProductos.Descripcion, 1, 10) +','+Str(TMovs.Precio, 10, 2) +','+Str(Volumen, 10, 2) +','+Str(Monto, 10, 2) As Movim From TMovs, TProductos Where 	TMovs.Producto = TProductos.Producto and Fecha >=@FechaI and Fecha <=@FechaF and NumPosCarga > 0 and TipoMov = 2 Order By Fecha"

                cm.CommandText = SQL
                cm.Parameters.AddWithValue("@FechaI", FechaI)
                cm.Parameters.AddWithValue("@FechaF", FechaF)
                dr = cm.ExecuteReader()

                Try
                    ' AutoAbrir is an application-relative path; Server.MapPath turns it into the
                    ' physical path.
                    AutoAbrir = Application("FolderFacturas") + "EXPORTA.txt"
                    Fso = CreateObject("Scripting.FileSystemObject")

                    Archivo = Fso.CreateTextFile(Server.MapPath(AutoAbrir))
                Catch
                    Label1.Text = "ERROR AL CREAR EL ARCHIVO"
                    Exit Sub
                End Try

                Try
                    While dr.Read
                        Archivo.writeLine(dr.Item("Movim"))
                    End While
                Catch
                    Label1.Text = "ERROR AL LLENAR EL ARCHIVO"
                    Exit Sub
                Finally
                    ' Closes the file even after a write error, before Exit Sub leaves.
                    Archivo.close()
                End Try
                ' MapPath returns backslashes, which become forward slashes in the URL. This
                ' runs only after the file was written.
                Response.Write("<script>location='/garretec/covesexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(AutoAbrir), "\", "/") & "';</script>")
            Catch
                ' Query and export failures redirect with the SQL text passed to
                ' encripta.QuitarCambioDeLinea.
                Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
            Finally
                ' Also runs after the Exit Sub calls above, so the connection is closed when file
                ' creation or writing fails.
                cn.Close()
            End Try
        Else
            Label1.Text = "Parametros Fecha Inicial y Final con Formato Incorrecto"
        End If
    End Sub

    
End Class
