Imports Microsoft.VisualBasic
Imports System

Public Module Matematicas
    ''' <summary>
    ''' True when Numero1 has no fraction; values outside Integer range make CType throw
    ''' OverflowException.
    ''' </summary>
    Public Function Entero(ByVal Numero1 As Decimal) As Boolean
        Dim Numero2 As Integer
        Numero2 = CType(Numero1, Integer)
        If (Numero1 = Numero2) Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
