' Stand-in for the maker's shared library ObredexCommon (not to be had): the standard settings of a list view.
Namespace Global.ObredexCommon.Obredex.Views
    Public Class Grid
        Private ReadOnly view As DevExpress.XtraGrid.Views.Grid.GridView

        Public Sub New(view As DevExpress.XtraGrid.Views.Grid.GridView, barManager As DevExpress.XtraBars.BarManager)
            Me.view = view
        End Sub

        ''' <summary>Makes the columns read-only and at least enAzGenislik wide; altToplam shows the footer with the totals.</summary>
        Public Sub ListeAyar(enAzGenislik As Integer, altToplam As Boolean)
            view.OptionsView.ShowFooter = altToplam
            For Each c As DevExpress.XtraGrid.Columns.GridColumn In view.Columns
                c.OptionsColumn.AllowEdit = False
                If c.Width < enAzGenislik Then c.Width = enAzGenislik
            Next
        End Sub
    End Class
End Namespace
