Imports Xunit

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
End Class
