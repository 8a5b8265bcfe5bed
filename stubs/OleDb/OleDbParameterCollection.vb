' Stands in for System.Data.OleDb.OleDbParameterCollection: parameters in ? order; names are not used.
Namespace OleDb
    Public Class OleDbParameterCollection
        Inherits ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class
End Namespace
