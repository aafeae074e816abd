Namespace Global.cls共通

    ''' <summary>
    ''' Business calendar: months close on mint締日 (0 or 28 and over: month end) and the business year
    ''' starts with month mint期首. With closing day 20 and 期首 4, April runs 03/21-04/20 and the year
    ''' starts on 03/21.
    ''' </summary>
    Public Class mCls日付管理
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mint週開始 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart年日付 As Integer

        Private mdtm開始年月 As Date       ' business month (1st) that holds mintStartDate

        ''' <summary>Finds the business month that holds the start date.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtm As Date = CDate(Format(mintStartDate, "0000/00/00"))
            mdtm開始年月 = New Date(dtm.Year, dtm.Month, 1)
            If fnc締日指定() AndAlso dtm.Day > mint締日 Then mdtm開始年月 = mdtm開始年月.AddMonths(1)
            Return True
        End Function

        ''' <summary>Sets mintStart年日付, the first day of the business year of that month.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim intYear As Integer = mdtm開始年月.Year
            If mdtm開始年月.Month < mint期首 Then intYear -= 1
            Dim dtm As New Date(intYear, mint期首, 1)
            If fnc締日指定() Then dtm = dtm.AddMonths(-1).AddDays(mint締日)
            mintStart年日付 = CInt(Format(dtm, "yyyyMMdd"))
            Return True
        End Function

        Private Function fnc締日指定() As Boolean
            Return mint締日 > 0 AndAlso mint締日 < 28
        End Function
    End Class

    ''' <summary>Rounds mdecInData to mintInKETA decimals; type 1 rounds half up, away from zero.</summary>
    Public Class mcls4Out5in
        Public mdecInData As Decimal
        Public mintInType As Integer
        Public mintInKETA As Integer
        Public mdecOutData As Decimal

        Public Sub sub4Out5In()
            mdecOutData = mdecInData
            If mintInType = 1 Then mdecOutData = Math.Round(mdecInData, mintInKETA, MidpointRounding.AwayFromZero)
        End Sub
    End Class

    Public Class mFrmPassWord
    End Class

    Public Class mclsTAX
    End Class

    Public Class mClsＪＡＮ管理
    End Class

End Namespace

Namespace Global.cls画面

    Public Class mcls画面
    End Class

End Namespace
