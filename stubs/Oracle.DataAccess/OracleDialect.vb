' Part of the Oracle client stand-in: rewrites the Oracle SQL that the program sends into PostgreSQL.
Namespace Client

    Public NotInheritable Class OracleDialect

        Private Sub New()
        End Sub

        Public Shared Function ToPostgres(sql As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(sql, "\bNVL\s*\(", "COALESCE(", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

    End Class

End Namespace
