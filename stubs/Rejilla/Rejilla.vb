' Host shim, not project logic: under Mono a DataGrid's auto-generated columns read their field with
' DataBinder.Eval, which takes a dot in a column name as a property path ("No. Tanque" -> "No") and
' rejects a blank name (' '); .NET reads the field by its whole name. Mapped over every DataGrid of
' the site by web.config <pages><tagMapping>, this DataGrid does the same as .NET.
Imports System.Collections
Imports System.ComponentModel
Imports System.Web.UI.WebControls

Namespace Rejilla
    Public Class RejillaDatos
        Inherits DataGrid

        Protected Overrides Function CreateColumnSet(ByVal dataSource As PagedDataSource, ByVal useDataSource As Boolean) As ArrayList
            Dim Lista As ArrayList = MyBase.CreateColumnSet(dataSource, useDataSource)
            For i As Integer = Columns.Count To Lista.Count - 1
                Dim Columna As BoundColumn = TryCast(Lista(i), BoundColumn)
                If Columna IsNot Nothing AndAlso Columna.DataField <> BoundColumn.thisExpr Then
                    Lista(i) = New CampoPorNombre With {.Campo = Columna.DataField, .HeaderText = Columna.HeaderText, .ReadOnly = Columna.ReadOnly}
                End If
            Next
            Return Lista
        End Function
    End Class

    ' Bound to the whole data item ("!"), it takes the field by its whole name, as .NET's BoundColumn does.
    Public Class CampoPorNombre
        Inherits BoundColumn
        Public Campo As String

        Public Sub New()
            DataField = thisExpr
        End Sub

        Protected Overrides Function FormatDataValue(ByVal dataValue As Object) As String
            Dim Propiedad As PropertyDescriptor = TypeDescriptor.GetProperties(dataValue).Find(Campo, True)
            If Propiedad Is Nothing Then Throw New System.Web.HttpException("A field or property with the name '" & Campo & "' was not found on the selected data source.")
            Return MyBase.FormatDataValue(Propiedad.GetValue(dataValue))
        End Function
    End Class
End Namespace
