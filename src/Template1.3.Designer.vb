Partial Public Class Template1
    Inherits GrapeCity.Win.MultiRow.Template

    Friend WithEvents IDO_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_KOSU As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents JAN As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents IDO_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_DKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents JAN_NM As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents IDO_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents ZAIKO_UKEI As GrapeCity.Win.MultiRow.NumericUpDownCell
    Friend WithEvents KISYU_ZAIKO As GrapeCity.Win.MultiRow.NumericUpDownCell
End Class
