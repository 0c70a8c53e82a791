' Stand-in for the maker's shared library ObredexCommon (not to be had): number formats of grid columns.
Namespace Global.ObredexCommon.Obredex.Editors
    Public Class HaneBoy
        ''' <summary>The in-cell button a numeric column may carry; None leaves the column without one.</summary>
        Public Enum ButtonType
            None = 0
        End Enum

        Public Shared Sub Column(column As DevExpress.XtraGrid.Columns.GridColumn, format As String, Optional buttonType As ButtonType = ButtonType.None)
            column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            column.DisplayFormat.FormatString = format
        End Sub
    End Class
End Namespace
