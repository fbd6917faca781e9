Imports System.Net
Imports Xunit
Imports garretec

Public Class InicioTests
    <Fact>
    Public Sub AlEntrarLaPaginaPrincipalMuestraLaEstacionYSusFavoritos()
        ' The row with Orden 301 is deleted before inserting, so reruns leave exactly one test
        ' favorite.
        Ejecutar("Delete TFavoritos Where Orden = 301")
        Ejecutar("Insert TFavoritos (Descripcion, URL, Orden) Values (@p0, @p1, 301)", "Favorito de Prueba", "/garretec/prueba.aspx")
        Dim C = Cliente()
        Assert.Equal("/garretec/index.aspx", IniciarSesion(C).Headers.Location.ToString())
        Dim Respuesta = C.GetAsync(Url & "/index.aspx").Result
        Dim T As String = Texto(Respuesta.Content.ReadAsStringAsync().Result)
        Dim Estacion = Consultar("Select RazonSocial, Siglas, Direccion, RFC From TEstaciones Where NumEs = 1").Rows(0)
        For Each Dato As String In {"RazonSocial", "Siglas", "Direccion", "RFC"}
            Assert.Contains(Trim(CStr(Estacion(Dato))), T)
        Next
        ' This check uses the raw HTML: the second argument of abrir is the description with its
        ' spaces removed, "Favorito de Prueba" giving "FavoritodePrueba".
        Assert.Contains("abrir('/garretec/prueba.aspx', 'FavoritodePrueba')", Respuesta.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub LaPaginaDeInicioValidaLaClaveYSigueALaPaginaQueLoPidio()
        Const Pagina As String = "/facturacion/listar_empresas_factura.aspx?algo=0"
        Dim C = Cliente()
        ' With no session, a protected page redirects to garretec.aspx?session=1, which shows the
        ' session-ended message.
        Assert.EndsWith("/garretec/garretec.aspx?session=1", C.GetAsync(Url & "/facturacion/listar_empresas_factura.aspx").Result.Headers.Location.ToString())
        Assert.Contains("la sesion termino", C.GetStringAsync(Url & "/garretec.aspx?session=1").Result)
        ' A wrong password and an empty fourth argument both answer 200 with the error text rather
        ' than a redirect.
        For Each Intento In {IniciarSesion(C, "otra"), IniciarSesion(C, Clave, Usuario, "")}
            Assert.Equal(HttpStatusCode.OK, Intento.StatusCode)
            Assert.Contains("Usuario o clave incorrectos", Intento.Content.ReadAsStringAsync().Result)
        Next
        Assert.EndsWith("/garretec/garretec.aspx?session=1", C.GetAsync(Url & Pagina).Result.Headers.Location.ToString())
        ' After login, the redirect goes back to the first requested page with its query string
        ' kept.
        Assert.Equal("/garretec" & Pagina, IniciarSesion(C).Headers.Location.ToString())
        Assert.Equal(HttpStatusCode.OK, C.GetAsync(Url & Pagina).Result.StatusCode)

        Ejecutar("Delete TUsuariosGarretec Where NumUsuarioGarretec = 301")
        ' The password is stored through encripta.encriptar, and the login below sends "x3" in
        ' plain form.
        Ejecutar("Insert TUsuariosGarretec (NumUsuarioGarretec, SobreNombre, Clave) Values (301, 'sinopciones', @p0)", encripta.encriptar("x3"))
        ' The credentials are accepted, but the user has no Facturacion privilege, so the login
        ' redirects to mensaje=1.
        Assert.EndsWith("/garretec/garretec.aspx?mensaje=1", Entrar(C, Pagina, "x3", "sinopciones").Headers.Location.ToString())
        Assert.Contains("Privilegio Denegado: Facturacion", C.GetStringAsync(Url & "/garretec.aspx?mensaje=1").Result)

        ' abandon=1 ends the session, so the next login goes to index.aspx and not to the stored
        ' page.
        C.GetStringAsync(Url & "/garretec.aspx?abandon=1").Wait()
        Assert.Equal("/garretec/index.aspx", IniciarSesion(C).Headers.Location.ToString())
    End Sub
End Class
