Namespace Global.Frmプリント範囲

    ''' <summary>Holds the layout structures that the screen definition file is converted into.</summary>
    Public Class mFrmプリント範囲
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' Holds one command text in mstrConnand.
        ''' </summary>
        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        ''' <summary>
        ''' One item of the screen definition: its name, flags and key, position, index, tab and
        ''' order settings, a note, initial from/to values, a byte limit, a copy flag and two memos.
        ''' </summary>
        Public Structure 項目
            Public mstrName As String
            Public mintFlag As Integer
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom As String
            Public mstrInitTo As String
            ''' <summary>
            ''' The initial from/to values are kept as Long beside the text forms in mstrInitFrom
            ''' and mstrInitTo.
            ''' </summary>
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            ''' <summary>
            ''' A byte limit, matching the type of NnsTextBox.NnsMaxByte.
            ''' </summary>
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String
            Public mstrMemo2 As String
        End Structure

        ''' <summary>
        ''' One group box, named by mstrGbxNm, with its location and size. It holds up to eight
        ''' check boxes, each with a shown flag, an X/Y position and a caption, numbered 1 to 8.
        ''' </summary>
        Public Structure チェックボックス項目
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mblnchkNm7Flag As Boolean
            Public mintchkNm7_X As Integer
            Public mintchkNm7_Y As Integer
            Public mstrchkNm7 As String
            Public mblnchkNm8Flag As Boolean
            Public mintchkNm8_X As Integer
            Public mintchkNm8_Y As Integer
            Public mstrchkNm8 As String
            ''' <summary>
            ''' The checked state of each box, in the same 1-to-8 numbering as the boxes above.
            ''' </summary>
            Public mblnchkNm1_Chk As Boolean
            Public mblnchkNm2_Chk As Boolean
            Public mblnchkNm3_Chk As Boolean
            Public mblnchkNm4_Chk As Boolean
            Public mblnchkNm5_Chk As Boolean
            Public mblnchkNm6_Chk As Boolean
            Public mblnchkNm7_Chk As Boolean
            Public mblnchkNm8_Chk As Boolean
        End Structure
    End Class

End Namespace

Namespace Global.FrmMT2_SYOHN_GET

    ''' <summary>
    ''' A form that carries only a public connection and a common-DB object. Nothing in this class
    ''' sets them.
    ''' </summary>
    Public Class mFrmMT2_SYOHN_GET
        Inherits Form
        Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
    End Class

End Namespace
