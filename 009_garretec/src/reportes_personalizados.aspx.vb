''' <summary>
''' Custom reports page; its controls are declared in the partial designer class.
''' </summary>
Public Class reportes_personalizados
    Inherits System.Web.UI.Page

End Class
