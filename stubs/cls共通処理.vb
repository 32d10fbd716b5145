' Stand-in for the maker's shared master classes (cls共通処理): name master SNAME, system SYSTM,
' stores TENPO, customers KMF, tax TAXMF, SYOHN, BUMON, URTZ and the date helper, each reading
' its table of the local database through the Oracle stand-in.
Imports Oracle.DataAccess.Client

Namespace cls共通処理

    ''' <summary>マスタ共通（接続と共通処理）</summary>
    Public Class clsMaster
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>問合せ結果を DataTable で返す（パラメータは名前・値の組）</summary>
        Protected Function fncSelect(ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
            Return fncTable(mcnnMate, strSQL, objPara)
        End Function

        Friend Shared Function fncTable(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
            Dim cmd As New OracleCommand(strSQL, cnn)
            For ii As Integer = 0 To objPara.Length - 1 Step 2
                cmd.Parameters.Add(CStr(objPara(ii)), If(TypeOf objPara(ii + 1) Is String, OracleDbType.Varchar2, OracleDbType.Int64)).Value = objPara(ii + 1)
            Next
            Dim dtb As New DataTable()
            Dim dr As OracleDataReader = cmd.ExecuteReader()
            dtb.Load(dr.Reader)
            dr.Close()
            Return dtb
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　名称マスタ
    Public Class clsSNAME
        Inherits clsMaster

        Public Structure udtSNAME
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNM1 As String
            Dim mstrNM2 As String
            Dim mdecVALUE1 As Decimal
        End Structure

        Public mudtSNAME(0) As udtSNAME
        Public mintKaisya As Integer
        Public mintMain As Integer
        Public mlngSub As Long
        Public mstrSname_Name As String = ""

        Private Function fncRead(ByVal intKaisya As Integer, ByVal intMain As Integer, ByVal lngSub As Long) As DataTable
            Return fncSelect("select NM1, NM2, VALUE1 from SNAME where KAISYA = :KAISYA and MAIN = :MAIN and SUB = :SUB",
                             "KAISYA", intKaisya, "MAIN", intMain, "SUB", lngSub)
        End Function

        ''' <summary>その他名称の取得（mudtSNAME(0) のキーで）</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim dtb As DataTable = fncRead(.mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                .mstrNM1 = dtb.Rows(0)("NM1").ToString()
                .mstrNM2 = dtb.Rows(0)("NM2").ToString()
                .mdecVALUE1 = If(IsDBNull(dtb.Rows(0)("VALUE1")), 0D, CDec(dtb.Rows(0)("VALUE1")))
            End With
            Return True
        End Function

        ''' <summary>名称チェック（mintKaisya/mintMain/mlngSub → mstrSname_Name）</summary>
        Public Function fncSname_Check() As Boolean
            Dim dtb As DataTable = fncRead(mintKaisya, mintMain, mlngSub)
            mstrSname_Name = ""
            If dtb.Rows.Count = 0 Then Return False
            mstrSname_Name = dtb.Rows(0)("NM1").ToString()
            Return True
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　システムマスタ
    Public Class clsSYSTM
        Inherits clsMaster

        Public Structure udtSYSTM
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
        End Structure

        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New udtSYSTM()
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim dtb As DataTable = fncSelect("select HAJIME, SIME from SYSTM where KAISYA = :KAISYA", "KAISYA", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
            mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("SIME"))
            Return True
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　店舗マスタ
    Public Class clsTENPO
        Inherits clsMaster

        Public Structure udtTENPO
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
            Dim mstrFBANK As String
            Dim mstrFSTEN As String
            Dim mintKKUBN As Integer
            Dim mlngFKOZA As Long
            Dim mstrFNAME As String
        End Structure

        Public mudtTENPO(0) As udtTENPO

        Public Sub psbClear()
            mudtTENPO(0) = New udtTENPO()
        End Sub

        Public Function fnc店舗_get() As Boolean
            With mudtTENPO(0)
                Dim dtb As DataTable = fncSelect("select NM, FBANK, FSTEN, KKUBN, FKOZA, FNAME from TENPO where KAISYA = :KAISYA and CD = :CD",
                                                 "KAISYA", .mintKAISYA, "CD", .mintCD)
                If dtb.Rows.Count = 0 Then Return False
                With dtb.Rows(0)
                    mudtTENPO(0).mstrNM = .Item("NM").ToString()
                    mudtTENPO(0).mstrFBANK = .Item("FBANK").ToString()
                    mudtTENPO(0).mstrFSTEN = .Item("FSTEN").ToString()
                    mudtTENPO(0).mintKKUBN = Val(.Item("KKUBN").ToString())
                    mudtTENPO(0).mlngFKOZA = Val(.Item("FKOZA").ToString())
                    mudtTENPO(0).mstrFNAME = .Item("FNAME").ToString()
                End With
            End With
            Return True
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　顧客マスタ
    Public Class clsKMF
        Inherits clsMaster

        Public mintKaisya As Integer
        Public mlngCd As Long
        Public mstrKmf_Name As String = ""

        Public Function fncKmf_Check() As Boolean
            Dim dtb As DataTable = fncSelect("select NM from KMF where KAISYA = :KAISYA and CD = :CD", "KAISYA", mintKaisya, "CD", mlngCd)
            mstrKmf_Name = ""
            If dtb.Rows.Count = 0 Then Return False
            mstrKmf_Name = dtb.Rows(0)("NM").ToString()
            Return True
        End Function

        ''' <summary>
        ''' 得意先コード範囲の内、売上区分 intKubnFrom～intKubnTo の売上累積（URTZT）がある得意先の
        ''' TOKUI・SIME1～SIME4 を dtb へ設定する。
        ''' </summary>
        Public Function Fnc顧客売掛範囲取得_CCD_URTZT(ByRef dtb As DataTable, ByVal lngFrom As Long, ByVal lngTo As Long,
                                                       ByVal intKubnFrom As Integer, ByVal intKubnTo As Integer) As Boolean
            Try
                dtb = fncSelect("select K.CD as TOKUI, K.SIME1, K.SIME2, K.SIME3, K.SIME4 from KMF K" &
                                " where K.KAISYA = :KAISYA and K.CD between :CDFROM and :CDTO" &
                                "   and exists (select 1 from URTZT T where T.KAISYA = K.KAISYA and T.KYAKU = K.CD" &
                                "                  and T.KUBN between :KUBNFROM and :KUBNTO and T.DELDATE = 0)" &
                                " order by K.CD",
                                "KAISYA", mintKaisya, "CDFROM", lngFrom, "CDTO", lngTo, "KUBNFROM", intKubnFrom, "KUBNTO", intKubnTo)
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsKMF", ex.Message, ex)
                Return False
            End Try
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　税マスタ
    Public Class clsTAXMF
        Inherits clsMaster

        Public Class TaxInfo
            Public REC_MARK As String
        End Class

        ''' <summary>税コードの日付時点の税情報（無ければ Nothing）</summary>
        Public Function GetTaxInfo(ByVal intTaxCd As Integer, ByVal intDate As Integer) As TaxInfo
            Dim dtb As DataTable = fncSelect("select REC_MARK from TAXMF where KAISYA = :KAISYA and TAXCD = :TAXCD" &
                                             " and SDATE <= :SDATE order by SDATE desc",
                                             "KAISYA", CInt(mobjcommDB.Xml初期設定.Xml会社), "TAXCD", intTaxCd, "SDATE", intDate)
            If dtb.Rows.Count = 0 Then Return Nothing
            Return New TaxInfo With {.REC_MARK = dtb.Rows(0)("REC_MARK").ToString()}
        End Function
    End Class

    '-------------------------------------------------------------------------------
    '　商品・部門・売上累積（項目のみ）
    Public Class clsSYOHN
        Inherits clsMaster
        Public mintSyohnTenpoLock As Integer
    End Class

    Public Class clsBUMON
        Inherits clsMaster
    End Class

    Public Class clsURTZ
        Inherits clsMaster
    End Class

    '-------------------------------------------------------------------------------
    '　日付管理（期首・締日・週開始から日付と年月の範囲を求める）
    Public Class cls日付管理
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mint週開始 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function fncDate(ByVal intYMD As Integer) As Date
            Return New Date(intYMD \ 10000, (intYMD \ 100) Mod 100, Math.Max(1, intYMD Mod 100))
        End Function

        ''' <summary>終了日付の月の末日（mintEnd月日付）</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dateE As Date = fncDate(mintEndDate)
            mintEnd月日付 = dateE.Year * 10000 + dateE.Month * 100 + Date.DaysInMonth(dateE.Year, dateE.Month)
            Return True
        End Function

        ''' <summary>年月範囲（このプログラムが読む値は Fnc日付範囲取得 で決まる）</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Return True
        End Function
    End Class

End Namespace
