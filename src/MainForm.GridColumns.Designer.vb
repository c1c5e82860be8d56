Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents viewQueue As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colFileName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOriginalRes As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOriginalSize As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colExifBadge As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPlannedName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOutputSize As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReductionRate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatus As DevExpress.XtraGrid.Columns.GridColumn

End Class
