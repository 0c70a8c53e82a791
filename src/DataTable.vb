''' <summary>
''' The table the screens fill and bind: a DataTable whose rows are reached by index, as dt(i) or
''' dt(i)("COLUMN"), the way the screens write them.
''' </summary>
Public Class DataTable
    Inherits System.Data.DataTable

    Default Public ReadOnly Property Item(index As Integer) As DataRow
        Get
            Return Rows(index)
        End Get
    End Property
End Class
