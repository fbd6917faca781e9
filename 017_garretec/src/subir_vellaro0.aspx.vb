Public Class subir_vellaro0
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET fills this field only if its name matches the form's ID in the page markup.
    ''' </summary>
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Init fires before Load, so designer setup finishes first.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
