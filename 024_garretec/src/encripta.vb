Imports Microsoft.VisualBasic
Imports System
Imports System.Security.Cryptography
Imports System.Text

Public Module encripta
    ' Separa en el texto del error la descripcion de la instruccion SQL; la pagina de error
    ' (comunes/error.aspx) los muestra por separado.
    Public Const SeparadorSQL As String = " SQL: "

    ' Deja el texto en una sola linea para pasarlo en la liga de la pagina de error; la
    ' instruccion SQL, si la hay, va al final despues de SeparadorSQL.
    Public Function QuitarCambioDeLinea(ByVal Texto As String, ByVal SQL As String) As String
        Dim Resultado As String = UnaLinea(Texto)
        If Trim(SQL & "") <> "" Then Resultado = Resultado & SeparadorSQL & UnaLinea(SQL)
        Return Resultado
    End Function

    Private Function UnaLinea(ByVal Texto As String) As String
        Return Replace(Replace(Replace(Texto & "", vbCrLf, " "), vbCr, " "), vbLf, " ")
    End Function

    ' Clave como se guarda en TUsuariosGarretec.Clave: SHA-1 en hexadecimal (40 caracteres).
    Public Function encriptar(ByVal Texto As String) As String
        Dim Hash As Byte() = SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(Texto & ""))
        Return BitConverter.ToString(Hash).Replace("-", "")
    End Function
End Module
