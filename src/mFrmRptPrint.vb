''' <summary>The report of the search result (placeholder until the report is laid out).</summary>
Public Class mFrmRptPrint
    Inherits Form
End Class
