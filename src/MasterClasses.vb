''' <summary>
''' What every master class holds: the shared connection and DB helper, and one parameterised read.
''' </summary>
Public MustInherit Class mclsMasterBase
    ''' <summary>
    ''' The connection every query of fncFirstRow runs on; it must be set and open before any check
    ''' is called.
    ''' </summary>
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB.mclsCommDB

    ''' <summary>The first row of the query as its column values, or Nothing. Values bind to :P0, :P1...</summary>
    Protected Function fncFirstRow(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As Object()
        ' OracleCommand binds by position by default, so the values must appear in the SQL in the
        ' same order as the :P0, :P1 names.
        Dim objCmd As New OracleCommand With {.CommandText = strSQL, .Connection = mcnnMate}
        For intI As Integer = 0 To objValues.Length - 1
            objCmd.Parameters.Add("P" & intI, objValues(intI))
        Next
        Dim objReader = objCmd.ExecuteReader()
        Dim objRow As Object() = Nothing
        ' Only the first row is read and any further rows are ignored. No row at all leaves the
        ' result as Nothing.
        If objReader.Read() Then
            ReDim objRow(objReader.FieldCount - 1)
            For intI As Integer = 0 To objRow.Length - 1
                ' Values are copied as they come from the reader, so a null column arrives as
                ' DBNull.
                objRow(intI) = objReader(intI)
            Next
        End If
        objReader.Close()
        Return objRow
    End Function

    ''' <summary>The name of code lngCd in a code master (KAISYA, CD, NM), or Nothing.</summary>
    Protected Function fncName(ByVal strTable As String, ByVal intKaisya As Integer, ByVal lngCd As Long) As String
        ' strTable goes into the SQL text itself; each caller below passes a fixed table name.
        Dim objRow = fncFirstRow("SELECT NM FROM " & strTable & " WHERE KAISYA = :P0 AND CD = :P1", intKaisya, lngCd)
        If objRow Is Nothing Then Return Nothing
        ' A row whose NM is null still counts as found: DBNull.ToString gives an empty string, not
        ' Nothing.
        Return objRow(0).ToString
    End Function
End Class

Namespace Global.clsTENPO
    Public Class mclsTENPO
        Inherits H2541MT.mclsMasterBase
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrTENPO_Name As String = ""

        Public Function fncTENPO_Check() As Boolean
            ' When the code is not found, the name becomes Nothing rather than "", and the check
            ' returns False. The TANTO, BUMON, MAKER and BUNRI checks below follow the same
            ' pattern.
            mstrTENPO_Name = fncName("TENPO", mintKAISYA, mintCD)
            Return mstrTENPO_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsTANTO
    Public Class mclsTANTO
        Inherits H2541MT.mclsMasterBase
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""

        Public Function fncTANTO_Check() As Boolean
            mstrTANTO_Name = fncName("TANTO", mintKAISYA, mlngCD)
            Return mstrTANTO_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsBUMON
    Public Class mclsBUMON
        Inherits H2541MT.mclsMasterBase
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrBumon_Name As String = ""

        Public Function fncBumon_Check() As Boolean
            mstrBumon_Name = fncName("BUMON", mintKaisya, mintCd)
            Return mstrBumon_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsMAKER
    Public Class mclsMAKER
        Inherits H2541MT.mclsMasterBase
        Public mintKaisya As Integer
        Public mintCd As Integer
        Public mstrMaker_Name As String = ""

        Public Function fncMaker_Check() As Boolean
            mstrMaker_Name = fncName("MAKER", mintKaisya, mintCd)
            Return mstrMaker_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsBUNRI
    Public Class mclsBUNRI
        Inherits H2541MT.mclsMasterBase
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrBUNRI_Name As String = ""

        Public Function fncBUNRI_Check() As Boolean
            mstrBUNRI_Name = fncName("BUNRI", mintKAISYA, mintCD)
            Return mstrBUNRI_Name IsNot Nothing
        End Function
    End Class
End Namespace

Namespace Global.clsHINBAN
    Public Class mclsHINBAN
        Inherits H2541MT.mclsMasterBase
        Public mintKAISYA As Integer
        Public mstrHINBAN As String
        Public mstrHINBAN_NM As String = ""

        ''' <summary>Looks the part number up whatever its case; the newest registration wins.</summary>
        Public Function Fnc品番_Check_2() As Boolean
            ' UPPER on both sides makes the match case-insensitive. SETDATE DESC puts the newest
            ' row first, and fncFirstRow keeps only that row.
            Dim objRow = fncFirstRow("SELECT NM FROM HINBAN WHERE KAISYA = :P0 AND UPPER(HINBAN) = UPPER(:P1) ORDER BY SETDATE DESC", mintKAISYA, mstrHINBAN)
            ' When nothing is found, mstrHINBAN_NM keeps its previous value, unlike the name
            ' fields of the other masters.
            If objRow Is Nothing Then Return False
            mstrHINBAN_NM = objRow(0).ToString
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsSNAME
    Public Class mclsSNAME
        Inherits H2541MT.mclsMasterBase

        Public Structure SNAME_Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
            Public mstrNM2 As String
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure

        ''' <summary>
        ''' A single slot, row 0, carries both the three keys going in and the values coming out.
        ''' </summary>
        Public mudtSNAME(0) As SNAME_Data

        ''' <summary>Reads the name row of row 0's three keys into row 0.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                ' The keys are taken from row 0, so the caller sets KAISYA, MAIN and SUB there
                ' before the call.
                Dim objRow = fncFirstRow("SELECT NM, NM2, VALUE1, VALUE2 FROM SNAME WHERE KAISYA = :P0 AND MAIN = :P1 AND SUB = :P2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If objRow Is Nothing Then Return False
                .mstrNM = objRow(0).ToString
                .mstrNM2 = objRow(1).ToString
                ' Null numbers become 0; null texts become "" through ToString.
                .mdecVALUE1 = If(IsDBNull(objRow(2)), 0D, CDec(objRow(2)))
                .mdecVALUE2 = If(IsDBNull(objRow(3)), 0D, CDec(objRow(3)))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsSYSTM
    Public Class mclsSYSTM
        Inherits H2541MT.mclsMasterBase

        Public Structure SYSTM_Data
            Public mintKAISYA As Integer
            Public mintHASU As Integer
            Public mintHAJIME As Integer
            Public mintSIME As Integer
        End Structure

        Public mudtSYSTM(0) As SYSTM_Data

        Public Sub subシステム_Clear_All()
            ' ReDim replaces row 0 with an all-zero row, clearing mintKAISYA too, so the company
            ' must be set again before fncシステム_get.
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the company's system row (rounding, first month, closing day) into row 0.</summary>
        Public Function fncシステム_get() As Boolean
            With mudtSYSTM(0)
                ' Keyed by company only; if several rows match, the first one returned wins.
                Dim objRow = fncFirstRow("SELECT HASU, HAJIME, SIME FROM SYSTM WHERE KAISYA = :P0", .mintKAISYA)
                If objRow Is Nothing Then Return False
                ' Unlike the SNAME read, a null column here makes CInt throw instead of giving 0.
                .mintHASU = CInt(objRow(0))
                .mintHAJIME = CInt(objRow(1))
                .mintSIME = CInt(objRow(2))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace Global.clsSYOHN
    ''' <summary>
    ''' Adds one field to the base; its connection and read helpers come from mclsMasterBase.
    ''' </summary>
    Public Class mclsSYOHN
        Inherits H2541MT.mclsMasterBase
        Public mintSyohnTenpoLock As Integer
    End Class
End Namespace

Namespace Global.clsDBNRI
    Public Class mclsDBNRI
        Inherits H2541MT.mclsMasterBase
    End Class
End Namespace

Namespace Global.clsSIIRE
    Public Class mclsSIIRE
        Inherits H2541MT.mclsMasterBase
    End Class
End Namespace

Namespace Global.clsTAXMF
    Public Class mclsTAXMF
        Inherits H2541MT.mclsMasterBase
    End Class
End Namespace
