Imports Xunit
Imports garretec

Public Class InicioTests
    <Fact>
    Public Sub AlEntrarLaPaginaPrincipalMuestraLaEstacionYSusFavoritos()
        Ejecutar("Delete TFavoritos Where Orden = 301")
        Ejecutar("Insert TFavoritos (Descripcion, URL, Orden) Values (@p0, @p1, 301)", "Favorito de Prueba", "/garretec/prueba.aspx")
        Dim C = Cliente()
        Dim Inicio As String = C.GetStringAsync(Url & "/garretec.aspx").Result
        Assert.Contains("action=""/garretec/index.aspx""", Inicio)
        Dim Respuesta = Entrar(C, "/index.aspx")
        Dim T As String = Texto(Respuesta.Content.ReadAsStringAsync().Result)
        Dim Estacion = Consultar("Select RazonSocial, Siglas, Direccion, RFC From TEstaciones Where NumEs = 1").Rows(0)
        For Each Dato As String In {"RazonSocial", "Siglas", "Direccion", "RFC"}
            Assert.Contains(Trim(CStr(Estacion(Dato))), T)
        Next
        Assert.Contains("abrir('/garretec/prueba.aspx', 'FavoritodePrueba')", Respuesta.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub UnaClaveEquivocadaYUnPrivilegioNegadoRegresanAlInicioConSuMensaje()
        Const Pagina As String = "/facturacion/listar_empresas_factura.aspx?algo=0"
        Dim C = Cliente()
        Assert.EndsWith("/garretec/garretec.aspx?session=1", C.GetAsync(Url & "/facturacion/listar_empresas_factura.aspx").Result.Headers.Location.ToString())
        Dim Inicio As String = C.GetStringAsync(Url & "/garretec.aspx?session=1").Result
        Assert.Contains("la sesion termino", Inicio)
        Assert.Contains("action=""/garretec" & Pagina & """", Inicio)
        Assert.EndsWith("/garretec/garretec.aspx?session=1", Entrar(C, Pagina, "otra").Headers.Location.ToString())

        Ejecutar("Delete TUsuariosGarretec Where NumUsuarioGarretec = 301")
        Ejecutar("Insert TUsuariosGarretec (NumUsuarioGarretec, SobreNombre, Clave) Values (301, 'sinopciones', @p0)", encripta.encriptar("x3"))
        Assert.EndsWith("/garretec/garretec.aspx?mensaje=1", Entrar(C, Pagina, "x3", "sinopciones").Headers.Location.ToString())
        Assert.Contains("Privilegio Denegado: Facturacion", C.GetStringAsync(Url & "/garretec.aspx?mensaje=1").Result)

        C.GetStringAsync(Url & "/garretec.aspx?abandon=1").Wait()
        Assert.Contains("action=""/garretec/index.aspx""", C.GetStringAsync(Url & "/garretec.aspx").Result)
    End Sub
End Class
