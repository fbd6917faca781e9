Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing

''' <summary>
''' Draws tank levels as JPEG files and empties the folder that holds them.
''' </summary>
Public Module dibujar_tanques
    ''' <summary>
    ''' Draws one tank as a bar on a 400-pixel-high bitmap with a 0 to 100000 scale, a legend, the
    ''' tank name, the date and the temperature, then saves it as a JPEG at NombreArchivo. It
    ''' returns "OK", or the error text when Folder cannot be created; the bitmap width depends on
    ''' NumeroDeTanques.
    ''' </summary>
    Public Function DibujaTanque(ByVal NumeroDeTanques As Integer, ByVal NombreArchivo As String, ByVal Folder As String, ByVal VolumenGasolina As Double, ByVal VolumenAgua As Double, ByVal VolumenFondaje As Double, ByVal ColorGasolina As Color, ByVal VolumenCapacidad As Double, ByVal Tanque As String, ByVal Temperatura As Double, ByVal Combustible As String, ByVal Fecha As String) As String
        Dim bmp As Bitmap
        Dim graph As Graphics
        Dim ObjetoBrush As SolidBrush
        Dim ColorFondo As String
        Dim IntFor As Integer
        Dim PosicionTexto As Integer
        Dim Pinceles As Pen
        Dim AnchoTanque, AltoTanque As Integer
        Dim PosTanqueX, PosTanqueY As Integer
        Dim Volumen, VolumenG, VolumenA, VolumenF As Double
        Dim AnchoLetra As Integer = 8



        ' Levels are percentages of a fixed 100000 scale, not of the tank's capacity: 40000 gives
        ' 40. VolumenG adds the water, so the water band drawn later covers its lower part.
        Volumen = (100 * VolumenCapacidad) / 100000
        VolumenG = (100 * (VolumenGasolina + VolumenAgua)) / 100000
        VolumenA = (100 * VolumenAgua) / 100000
        VolumenF = (100 * VolumenFondaje) / 100000
        Pinceles = New Pen(Color.Black)
        ObjetoBrush = New SolidBrush(Color.Black)

        Pinceles.Width = 2

        AltoTanque = 400
        ' The more tanks share the page, the narrower the bitmap: up to 6 gives 170 pixels, 7
        ' gives 140, 8 gives 120, and any other count, 0 or negative included, gives 110 with
        ' smaller text.
        Select Case NumeroDeTanques
            Case 1, 2, 3, 4, 5, 6
                AnchoTanque = 170
                PosicionTexto = 0
            Case 7 'Normal
                AnchoTanque = 140
                PosicionTexto = 7
                AnchoLetra = 8
            Case 8
                AnchoTanque = 120
                PosicionTexto = 10
                AnchoLetra = 7
            Case Else
                AnchoTanque = 110
                PosicionTexto = 12
                AnchoLetra = 7
        End Select

        ' PosTanqueY holds the bar's width, half the bitmap (85 for 170), and PosTanqueX holds its
        ' height, 60 percent of 400 = 240 pixels.
        PosTanqueY = AnchoTanque * 0.5
        PosTanqueX = AltoTanque * 0.6

        Dim PosicionY, PosicionX As Integer
        ' The bar starts a quarter of the bitmap width in, plus the text offset (42 for 170, after
        ' 42.5 rounds to even), and 40 pixels from the top; Altura, 24 pixels, is the step between
        ' scale marks.
        PosicionX = ((AnchoTanque * 0.5) / 2) + PosicionTexto
        PosicionY = AltoTanque - (AltoTanque * 0.9)
        Dim Altura As Double
        Altura = (PosTanqueX / 10)

        ' Percent to pixels: 40 percent of 240 is 96 pixels, drawn upward from the bar's bottom at
        ' PosicionY + PosTanqueX.
        Volumen = (Volumen * PosTanqueX) / 100
        VolumenG = (VolumenG * PosTanqueX) / 100
        VolumenA = (VolumenA * PosTanqueX) / 100
        VolumenF = (VolumenF * PosTanqueX) / 100

        ColorFondo = "White"

        bmp = New Bitmap(AnchoTanque, AltoTanque)
        graph = Graphics.FromImage(bmp)

        graph.Clear(Color.FromName(ColorFondo))

        graph.DrawRectangle(Pinceles, PosicionX, PosicionY, PosTanqueY, PosTanqueX)
        ObjetoBrush.Color = Color.White
        graph.FillRectangle(ObjetoBrush, PosicionX, PosicionY, PosTanqueY, PosTanqueX)
        ObjetoBrush.Color = Color.Black

        ' Eleven labels from 0 to 100000 in steps of 10000, padded to five characters by
        ' AjustarDerecha and placed at their height above the bar's bottom; 100000 has six
        ' characters and gets no padding.
        For IntFor = 0 To 10
            Using FuenteEscala As New Font("Verdana", AnchoLetra)
                graph.DrawString(AjustarDerecha((IntFor * 10000).ToString(), 5) & "-", FuenteEscala, ObjetoBrush, CInt(AnchoTanque * 0.01), (PosicionY + PosTanqueX) - CInt(Altura * IntFor) - (AnchoLetra / 2) - 4)
            End Using
        Next
        Dim Fuente As New Font("Verdana", AnchoLetra)
        ObjetoBrush.Color = Color.LightGray
        ' The capacity band is painted first, so the product and water bands painted over it leave
        ' only the unused part gray.
        graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueX) - CInt(Volumen), PosTanqueY, CInt(Volumen))

        ' Legend swatches sit at 75 percent of the height, 300 pixels, and step down by 15:
        ' capacity 300, product 315, fondaje 330, water 345.
        graph.FillRectangle(ObjetoBrush, 1, CInt(AltoTanque * 0.75), 10, 10)
        ObjetoBrush.Color = Color.Black
        graph.DrawString("Capacidad: " & VolumenCapacidad.ToString, Fuente, ObjetoBrush, 12, (AltoTanque * 0.75) - 3)


        ObjetoBrush.Color = ColorGasolina
        graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueX) - CInt(VolumenG), PosTanqueY, CInt(VolumenG))

        graph.FillRectangle(ObjetoBrush, 1, CInt(AltoTanque * 0.75) + 15, 10, 10)
        ObjetoBrush.Color = Color.Black
        graph.DrawString(Combustible & ": " & VolumenGasolina.ToString, Fuente, ObjetoBrush, 12, (AltoTanque * 0.75) + 15 - 3)


        ' Water is drawn only when positive, over the bottom of the product band that already
        ' includes it.
        If VolumenAgua > 0 Then
            ObjetoBrush.Color = Color.FromArgb(164, 200, 238)
            graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueX) - CInt(VolumenA), PosTanqueY, CInt(VolumenA))
            graph.FillRectangle(ObjetoBrush, 1, CInt(AltoTanque * 0.75) + 45, 10, 10)
            ObjetoBrush.Color = Color.Black
            graph.DrawString("Agua: " & VolumenAgua.ToString, Fuente, ObjetoBrush, 12, (AltoTanque * 0.75) + 45 - 3)
        End If

        ' Name is "Black" only for the named color, not for an ARGB black; in that case the
        ' fondaje line and swatch are white so they show on the product, and the pen goes back to
        ' black for the swatch outline.
        If ColorGasolina.Name = "Black" Then
            ObjetoBrush.Color = Color.White
            Pinceles.Color = Color.White
        Else
            ObjetoBrush.Color = Color.Black
        End If

        graph.DrawLine(Pinceles, PosicionX, PosicionY + PosTanqueX - CInt(VolumenF), PosicionX + PosTanqueY, PosicionY + PosTanqueX - CInt(VolumenF))

        graph.FillRectangle(ObjetoBrush, 1, CInt(AltoTanque * 0.75) + 30, 10, 10)

        Pinceles.Color = Color.Black
        graph.DrawRectangle(Pinceles, 1, CInt(AltoTanque * 0.75) + 30, 10, 10)
        ObjetoBrush.Color = Color.Black

        graph.DrawString("Fondaje: " & VolumenFondaje.ToString, Fuente, ObjetoBrush, 12, (AltoTanque * 0.75) + 30 - 3)

        ObjetoBrush.Color = Color.Black
        graph.DrawString(Tanque, Fuente, ObjetoBrush, 1, 1)
        graph.DrawString(Fecha, Fuente, ObjetoBrush, 1, AltoTanque - 12)


        ' A temperature of exactly 0 is taken as no reading and is not drawn.
        If Temperatura <> 0 Then
            Using FuenteTemperatura As New Font("Verdana", 7)
                graph.DrawString("(" & Temperatura.ToString & " ºC)", FuenteTemperatura, ObjetoBrush, 1, 20)
            End Using
        End If


        ' A failure to create Folder returns its error text, while Finally still disposes the
        ' drawing objects; NombreArchivo is a full path of its own and is not joined with Folder.
        Try
            If Not Directory.Exists(Folder) Then
                Try
                    Directory.CreateDirectory(Folder)
                Catch
                    Return Err.Description
                End Try
            End If
            bmp.Save(NombreArchivo, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            Fuente.Dispose()
            ObjetoBrush.Dispose()
            Pinceles.Dispose()
            graph.Dispose()
            bmp.Dispose()
        End Try
        Return "OK"

    End Function

    ''' <summary>
    ''' Smaller 85 by 240 variant with no scale or text, where levels are percentages of the tank's
    ''' own capacity, so the gray capacity band always fills the bar. Example: 12000 of product in a
    ''' 20000 tank gives 60 percent, 144 of 240 pixels. A capacity of 0 makes the divisions give NaN
    ''' or infinity, and CInt then throws OverflowException.
    ''' </summary>
    Public Function DibujaTanqueRecepciones(ByVal NombreArchivo As String, ByVal Folder As String, ByVal VolumenGasolina As Double, ByVal VolumenAgua As Double, ByVal VolumenFondaje As Double, ByVal ColorGasolina As Color, ByVal VolumenCapacidad As Double, ByVal Tanque As String, ByVal Temperatura As Double, ByVal Combustible As String, ByVal Fecha As String) As String
        Dim bmp As Bitmap
        Dim graph As Graphics
        Dim ObjetoBrush As SolidBrush
        Dim ColorFondo As String
        Dim Pinceles As Pen

        Dim Volumen, VolumenG, VolumenA, VolumenF As Double
        Dim AnchoLetra As Integer = 8

        Volumen = (100 * VolumenCapacidad) / VolumenCapacidad

        VolumenG = (100 * (VolumenGasolina + VolumenAgua)) / VolumenCapacidad
        VolumenA = (100 * VolumenAgua) / VolumenCapacidad
        VolumenF = (100 * VolumenFondaje) / VolumenCapacidad

        Pinceles = New Pen(Color.Black)
        ObjetoBrush = New SolidBrush(Color.Black)

        Pinceles.Width = 2

        Dim AnchoTanque, AltoTanque As Integer
        Dim PosicionX, PosicionY As Integer
        Dim PosTanqueX, PosTanqueY As Integer
        Dim Altura As Double

        AltoTanque = 240                          'Alto Tanque se toma como constante
        AnchoTanque = 85

        PosicionX = 0
        PosicionY = 0

        ' Here PosTanqueX is the width and PosTanqueY the height, the reverse of DibujaTanque, and
        ' the bar fills the whole bitmap.
        PosTanqueX = AnchoTanque
        PosTanqueY = AltoTanque

        Altura = (PosTanqueY / 10)

        Volumen = (Volumen * PosTanqueY) / 100
        VolumenG = (VolumenG * PosTanqueY) / 100
        VolumenA = (VolumenA * PosTanqueY) / 100
        VolumenF = (VolumenF * PosTanqueY) / 100

        ColorFondo = "White"

        bmp = New Bitmap(AnchoTanque, AltoTanque)
        graph = Graphics.FromImage(bmp)

        graph.Clear(Color.FromName(ColorFondo))

        graph.DrawRectangle(Pinceles, PosicionX, PosicionY, PosTanqueX, PosTanqueY)
        ObjetoBrush.Color = Color.White
        graph.FillRectangle(ObjetoBrush, PosicionX, PosicionY, PosTanqueX, PosTanqueY)

        ObjetoBrush.Color = Color.LightGray
        graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueY) - CInt(Volumen), PosTanqueX, CInt(Volumen))

        ObjetoBrush.Color = ColorGasolina
        graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueY) - CInt(VolumenG), PosTanqueX, CInt(VolumenG))

        If VolumenAgua > 0 Then
            ObjetoBrush.Color = Color.FromArgb(164, 200, 238)
            graph.FillRectangle(ObjetoBrush, PosicionX, (PosicionY + PosTanqueY) - CInt(VolumenA), PosTanqueX, CInt(VolumenA))
        End If

        ' Same rule as DibujaTanque: on a black product the fondaje line is drawn white.
        If ColorGasolina.Name = "Black" Then
            ObjetoBrush.Color = Color.White
            Pinceles.Color = Color.White
        Else
            ObjetoBrush.Color = Color.Black
        End If

        graph.DrawLine(Pinceles, PosicionX, PosicionY + PosTanqueY - CInt(VolumenF), PosicionX + PosTanqueX, PosicionY + PosTanqueY - CInt(VolumenF))

        ObjetoBrush.Color = Color.Black

        ObjetoBrush.Color = Color.Black

        ' Same folder check and save as DibujaTanque; only the brush, pen, graphics and bitmap
        ' need disposing, since no font is created.
        Try
            If Not Directory.Exists(Folder) Then
                Try
                    Directory.CreateDirectory(Folder)
                Catch
                    Return Err.Description
                End Try
            End If
            bmp.Save(NombreArchivo, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            ObjetoBrush.Dispose()
            Pinceles.Dispose()
            graph.Dispose()
            bmp.Dispose()
        End Try
        Return "OK"
    End Function

    ''' <summary>
    ''' Deletes every file under Folder and its subfolders but keeps the folders; a missing Folder
    ''' still returns "OK", and the first failed deletion stops the loop and returns its error text.
    ''' </summary>
    Public Function BorrarGraficos(ByVal Folder As String) As String
        If Directory.Exists(Folder) Then
            Try
                For Each foundFile As String In My.Computer.FileSystem.GetFiles(Folder, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                    File.Delete(foundFile)
                Next
            Catch
                Return Err.Description
            End Try
        End If
        BorrarGraficos = "OK"
    End Function

    ''' <summary>
    ''' Pads Cadena on the left with spaces to Tamano characters; longer strings come back
    ''' unchanged. Example: "0" with 5 gives four spaces then 0.
    ''' </summary>
    Private Function AjustarDerecha(ByVal Cadena As String, ByVal Tamano As Integer) As String
        Dim Lon As Integer
        Lon = Len(Cadena)
        If Lon < Tamano Then
            AjustarDerecha = Space(Tamano - Lon) & Cadena
        Else
            AjustarDerecha = Cadena
        End If

    End Function
End Module
