' Stands in for System.Data.OleDb.OleDbParameter (Jet through OLE DB): a name and a value.
Namespace OleDb
    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class
End Namespace
