' Build plumbing only, never shipped: placeholder types of the App project (empty root namespace)
' so that the first garretec pass compiles; the final garretec pass references the real App.dll.
Namespace Global.ASP
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

    Public Class controles_condicion_reporte_ascx
        Inherits Global.garretec.condicion_reporte
    End Class
End Namespace
