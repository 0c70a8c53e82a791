' Declares the designer-managed fields of a DevExpress XtraForm: grid columns for stock codes,
' depot balance, critical and optimal stock levels, unit and cost figures, plus a date editor, a
' label and a grid check-box editor. Each field is Friend WithEvents, so code elsewhere in this
' partial class can attach handlers to it with Handles clauses.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports ObredexCommon.Obredex
Imports ObredexCommon.Obredex.Editors
Imports ObredexCommon.Obredex.Kisit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMaliyetHesap
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A GridColumn shows data only after it is added to a grid view's Columns collection and bound
    ''' to a field of that view's data source.
    ''' </summary>
    Friend WithEvents colSTKOZKOD3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKOZKOD4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKOZKOD5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEPSTKBAKIYE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn14 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn15 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKKRITIKSEVIYE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKOPTIMALSEVIYE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn18 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn19 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn20 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSTKBIRIM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' Cost columns come in three currency-named variants, plain, EURO and USD, and the
    ''' DEPO-prefixed trio below repeats that pattern.
    ''' </summary>
    Friend WithEvents colMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEPOMALIYET As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEPOMALIYETEURO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDEPOMALIYETUSD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtDovTarihi As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' A RepositoryItemCheckEdit is not a standalone control but an editor template that grid
    ''' columns use to show and edit Boolean cell values.
    ''' </summary>
    Friend WithEvents checkMaliyetsiz As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    Private a As Integer  ' cascade menunun kaç saniye kalacağını belirleyen değişken()
End Class
