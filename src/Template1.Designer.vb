<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(True)> _
Partial Public Class Template1
    Inherits GrapeCity.Win.MultiRow.Template

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents HINBAN As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents URIAGE_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents SIIRE_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents IDO_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents LabelCell1 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents ZAIKO_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KOSEI_URIAGE As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KIKAN_SIIRE As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents NumericUpDownCell1 As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ARARIEKI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents RIEKI_KOKENDO As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents JAN As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents URIAGE_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents SIIRE_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents IDO_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents URIAGE_NEBIKI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KOSEI_SIIRE As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KIKAN_GENKA As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents RITSU_NEIRE As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents RITSU_RIEKI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_KAITENRITSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents JAN_NM As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents URIAGE_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents SIIRE_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents IDO_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents BAIHEN_SAGAKU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KISYU_ZAIKO As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KIKAN_BAIKA As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents RITSU_HUDAIRE As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_NISSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KOUSA_HIRITSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents RowHeaderCell1 As GrapeCity.Win.MultiRow.RowHeaderCell
    Friend WithEvents ColumnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents ColumnHeaderCell1 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell2 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell3 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell4 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCellMaker As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell6 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell7 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell8 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell9 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell10 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell11 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell12 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell13 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell14 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell15 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell16 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell17 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell18 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell19 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell20 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell21 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell22 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell23 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell24 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell25 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell26 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell27 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell28 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell29 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell30 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell31 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell32 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell33 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents ColumnHeaderCell34 As GrapeCity.Win.MultiRow.ColumnHeaderCell
    Friend WithEvents MAKER As GrapeCity.Win.MultiRow.LabelCell

    Public Sub New()
        InitializeComponent()
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
