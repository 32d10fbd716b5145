' Stand-in for the maker's shared query form (cls画面.Frm買掛売掛明細) and the small shared forms
' (password dialog, FrmMs_Get). ShowDialog runs one aggregate query over the sales tables
' (URTZT slip totals, URTZM slip lines) of the customers in the KAURKAN work rows, as the
' parameters set by the caller ask, into gudtOutTable_1.
Imports Oracle.DataAccess.Client

Namespace cls画面

    Public Structure udtPara基本
        Dim intGroup As Integer
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
        Dim intTotal41 As Integer
    End Structure

    Public Structure udtPara明細
        Dim blnGetFlag As Boolean
    End Structure

    Public Structure udtParaヒント
        Dim strHinto As String
    End Structure

    Public Class Frm買掛売掛明細
        Inherits System.Windows.Forms.Form

        Const C_PARA As Integer = 99

        Public gcnnMate As OracleConnection
        Public mtrnOracle As OracleTransaction
        Public gintIni会社 As Integer
        Public gintURSyoriTenpo As Integer
        Public gintMax As Integer
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable()

        Public gPara基本(C_PARA) As udtPara基本
        Public gPara取得(C_PARA) As udtPara取得
        Public gPara明細(C_PARA) As udtPara明細
        Public gParaヒント(C_PARA) As udtParaヒント

        ' 前残ワーク（KAURKAN）の配列
        Public mintKAISYA() As Integer
        Public mintTENPO() As Integer
        Public mintTNMTNO() As Integer
        Public mlngCD() As Long
        Public mintSDATE() As Integer
        Public mintEDATE() As Integer
        Public mintTENPO_S() As Integer
        Public mintTENPO_E() As Integer

        ' ワークの店舗・端末（FncKAURkan_Delete で指定されたもの）
        Private mintWorkTenpo As Integer
        Private mintWorkTnmtno As Integer

        ' 基本項目の番号 → 列名・出力名
        Private Shared ReadOnly mstr基本列() As String = {"", "S_DATE", "TENPO", "", "KYAKU", "KUBN", "DENP", "", "DKUBN", "REGNO", "GYO",
                                                        "", "", "", "", "DATA1"}
        Private Shared ReadOnly mstr基本名() As String = {"", "GDATE", "GTENPO", "", "GKAYKU", "GKUBN", "GDENP", "", "GDKUBN", "GREGNO", "UR_URTZM_GYO",
                                                        "", "", "", "", "GDATA1"}

        Public Sub New()
            Text = "売掛明細抽出"
            ClientSize = New Size(320, 60)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(New Label With {.Text = "抽出中...", .AutoSize = True, .Location = New Point(20, 20)})
            subPara_new()
        End Sub

        ''' <summary>パラメータの初期化（グループ無し・条件無し・取得無し）</summary>
        Public Sub subPara_new()
            For ii As Integer = 0 To C_PARA
                gPara基本(ii) = New udtPara基本 With {.intGroup = -1}
                gPara取得(ii) = New udtPara取得()
                gPara明細(ii) = New udtPara明細()
                gParaヒント(ii) = New udtParaヒント With {.strHinto = ""}
            Next
        End Sub

        ''' <summary>１回の問合せを実行して閉じる（gblnFrmDisp = False の時は表示しない）</summary>
        Public Shadows Function ShowDialog() As DialogResult
            ' Shadows hides Form.ShowDialog rather than overriding it. The real method opens the
            ' form modally and waits until the user closes it. Here no modal loop runs: the form
            ' is shown without blocking only when gblnFrmDisp is set, the query runs at once, and
            ' the result comes from the query, not from the user. A call made through a reference
            ' typed as Form still reaches the real modal ShowDialog.
            If gblnFrmDisp Then
                Show()
                Refresh()
            End If
            gblnCancel = Not fnc問合せ()
            Hide()
            Return If(gblnCancel, DialogResult.Cancel, DialogResult.OK)
        End Function

        Private Function fnc問合せ() As Boolean
            Dim blnURTZM As Boolean = gPara取得(54).blnGetFlag
            Dim blnZenzan As Boolean = gPara取得(41).blnGetFlag OrElse gPara取得(51).blnGetFlag OrElse gPara取得(52).blnGetFlag
            Dim lstGroup As New List(Of Integer)
            Dim strSQL As String
            Dim strSelect As String = ""
            Dim strGroup As String = ""
            Dim cmd As New OracleCommand()

            ' グループ項目（intGroup の順）
            For ii As Integer = 1 To mstr基本列.Length - 1
                If gPara基本(ii).intGroup >= 0 AndAlso mstr基本列(ii) <> "" Then lstGroup.Add(ii)
            Next
            lstGroup.Sort(Function(a, b) gPara基本(a).intGroup.CompareTo(gPara基本(b).intGroup))
            For Each ii As Integer In lstGroup
                strSelect &= "T." & mstr基本列(ii) & " as " & mstr基本名(ii) & ", "
                strGroup &= If(strGroup = "", "", ", ") & "T." & mstr基本列(ii)
            Next
            strSelect &= "coalesce(max(M.NM), '') as KYAKUNM"

            If blnZenzan Then
                strSelect &= ", sum(T.URI + T.HENPIN - T.NYUKIN) as TOT1_KURI"
            End If
            If gPara取得(53).blnGetFlag Then
                strSelect &= ", sum(T.URI) as UR_MEISAI_URI, sum(T.HENPIN) as UR_MEISAI_HENPIN, sum(T.NYUKIN) as UR_MEISAI_NYUKIN" &
                             ", sum(T.TAX) as UR_MEISAI_TAX, coalesce(max(T.BIKOU), '') as UR_MEISAI_BIKOU, coalesce(max(T.BIKOU1), '') as UR_MEISAI_BIKOU1"
            End If
            ' 税率ごとの消費税：呼出し側は 対象額 = HENPIN + TAX - HARAI、税額 = SONOTA + HARAI と足すので、
            ' HENPIN に税込の売上＋返品、HARAI に伝票の税額を返す（URI・HENPIN は税込）
            If gPara取得(59).blnGetFlag Then
                strSelect &= ", sum(T.URI + T.HENPIN) as UR_TAX_HENPIN, 0 as UR_TAX_TAX, sum(T.TAX) as UR_TAX_HARAI, 0 as UR_TAX_SONOTA"
            End If
            If blnURTZM Then
                strSelect &= ", max(T.JAN) as UR_URTZM_JAN, max(T.BUMON) as UR_URTZM_BUMON, sum(T.KOSU) as UR_URTZM_KOSU" &
                             ", max(T.TAXKUBN) as UR_URTZM_TAXKUBN, sum(T.URI) as UR_URTZM_URI, sum(T.HENPIN) as UR_URTZM_HENPIN" &
                             ", sum(T.UKIN) as UR_URTZM_UKIN, sum(T.UKINS) as UR_URTZM_UKINS" &
                             ", sum(T.URI_ZEINUKI) as UR_URTZM_URI_ZEINUKI, sum(T.HENPIN_ZEINUKI) as UR_URTZM_HENPIN_ZEINUKI" &
                             ", max(T.TAISYOU_S) as UR_URTZM_TAISYOU_S, coalesce(max(B.NM), '') as BUMONNM, coalesce(max(S.NM), '') as SYOHNNM"
            End If

            strSQL = "select " & If(blnURTZM, gParaヒント(4).strHinto, gParaヒント(5).strHinto) & strSelect &
                     " from " & If(blnURTZM, "URTZM", "URTZT") & " T" &
                     " inner join KAURKAN K on K.KAISYA = T.KAISYA and K.TENPO = :WTENPO and K.TNMTNO = :WTNMTNO and K.CD = T.KYAKU" &
                     " left join KMF M on M.KAISYA = T.KAISYA and M.CD = T.KYAKU"
            If blnURTZM Then
                strSQL &= " left join BUMON B on B.KAISYA = T.KAISYA and B.CD = T.BUMON" &
                          " left join SYOHN S on S.KAISYA = T.KAISYA and S.JAN = T.JAN"
            End If
            strSQL &= " where T.KAISYA = :KAISYA and T.DELDATE = 0" &
                      "   and T.TENPO between K.TENPO_S and K.TENPO_E"
            ' 前残は得意先の開始日付より前、その他は開始～終了日付
            strSQL &= If(blnZenzan, " and T.S_DATE < K.SDATE", " and T.S_DATE between K.SDATE and K.EDATE")

            With cmd
                .Connection = gcnnMate
                .BindByName = True
                .Parameters.Add("WTENPO", OracleDbType.Int32).Value = mintWorkTenpo
                .Parameters.Add("WTNMTNO", OracleDbType.Int32).Value = mintWorkTnmtno
                .Parameters.Add("KAISYA", OracleDbType.Int32).Value = gintIni会社
            End With
            For ii As Integer = 1 To mstr基本列.Length - 1
                If gPara基本(ii).blnWhereFlag AndAlso mstr基本列(ii) <> "" Then
                    strSQL &= " and T." & mstr基本列(ii) & " between :F" & ii & " and :T" & ii
                    cmd.Parameters.Add("F" & ii, OracleDbType.Int64).Value = gPara基本(ii).lngFrom
                    cmd.Parameters.Add("T" & ii, OracleDbType.Int64).Value = gPara基本(ii).lngTo
                End If
            Next
            strSQL &= " group by " & strGroup & " order by " & strGroup
            cmd.CommandText = strSQL

            Try
                gudtOutTable_1 = New DataTable()
                Dim dr As OracleDataReader = cmd.ExecuteReader()
                gudtOutTable_1.Load(dr.Reader)
                dr.Close()
                Return True
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message & " " & strSQL)
                Return False
            End Try
        End Function

        '------------------------------------------------------------------------------------------
        '   前残ワーク（KAURKAN）
        '------------------------------------------------------------------------------------------
        Public Sub SubKAURKAN_配列_Clear()
            SubKAURKAN_配列_Redim(0)
        End Sub

        Public Sub SubKAURKAN_配列_Redim(ByVal intMax As Integer)
            ReDim mintKAISYA(intMax)
            ReDim mintTENPO(intMax)
            ReDim mintTNMTNO(intMax)
            ReDim mlngCD(intMax)
            ReDim mintSDATE(intMax)
            ReDim mintEDATE(intMax)
            ReDim mintTENPO_S(intMax)
            ReDim mintTENPO_E(intMax)
        End Sub

        ''' <summary>配列の gintMax 件をワークへ登録する</summary>
        Public Function FncKAURKAN_配列_URInsert() As Boolean
            Try
                For ii As Integer = 0 To gintMax - 1
                    Dim cmd As New OracleCommand("insert into KAURKAN (KAISYA, TENPO, TNMTNO, CD, SDATE, EDATE, TENPO_S, TENPO_E)" &
                                                 " values (:KAISYA, :TENPO, :TNMTNO, :CD, :SDATE, :EDATE, :TENPO_S, :TENPO_E)", gcnnMate)
                    With cmd.Parameters
                        .Add("KAISYA", OracleDbType.Int32).Value = mintKAISYA(ii)
                        .Add("TENPO", OracleDbType.Int32).Value = mintTENPO(ii)
                        .Add("TNMTNO", OracleDbType.Int32).Value = mintTNMTNO(ii)
                        .Add("CD", OracleDbType.Int64).Value = mlngCD(ii)
                        .Add("SDATE", OracleDbType.Int32).Value = mintSDATE(ii)
                        .Add("EDATE", OracleDbType.Int32).Value = mintEDATE(ii)
                        .Add("TENPO_S", OracleDbType.Int32).Value = mintTENPO_S(ii)
                        .Add("TENPO_E", OracleDbType.Int32).Value = mintTENPO_E(ii)
                    End With
                    cmd.ExecuteNonQuery()
                    mintWorkTenpo = mintTENPO(ii)
                    mintWorkTnmtno = mintTNMTNO(ii)
                Next
                Return True
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>店舗・端末のワークを削除する</summary>
        Public Function FncKAURkan_Delete(ByVal intTenpo As Integer, ByVal intTnmtno As Integer) As Boolean
            Try
                Dim cmd As New OracleCommand("delete from KAURKAN where KAISYA = :KAISYA and TENPO = :TENPO and TNMTNO = :TNMTNO", gcnnMate)
                cmd.Parameters.Add("KAISYA", OracleDbType.Int32).Value = gintIni会社
                cmd.Parameters.Add("TENPO", OracleDbType.Int32).Value = intTenpo
                cmd.Parameters.Add("TNMTNO", OracleDbType.Int32).Value = intTnmtno
                cmd.ExecuteNonQuery()
                mintWorkTenpo = intTenpo
                mintWorkTnmtno = intTnmtno
                Return True
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
                Return False
            End Try
        End Function

    End Class

    ''' <summary>パスワード（番号）入力ダイアログ。表示の度に空から始まる</summary>
    Public Class FrmPassWord
        Inherits System.Windows.Forms.Form

        Public mintPassWord As Integer = -1
        Public lblTitle As New Label With {.AutoSize = True, .Location = New Point(16, 14), .Text = "パスワードを入力してください。"}
        Public txtPassWord As New TextBox With {.Location = New Point(16, 40), .Size = New Size(200, 22), .PasswordChar = "*"c}
        Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(230, 38), .Size = New Size(70, 26), .DialogResult = DialogResult.OK}
        Private btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(230, 70), .Size = New Size(70, 26), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Text = "パスワード"
            ClientSize = New Size(320, 110)
            FormBorderStyle = FormBorderStyle.FixedDialog
            BackColor = Color.LightSteelBlue
            StartPosition = FormStartPosition.CenterScreen
            Controls.AddRange(New Control() {lblTitle, txtPassWord, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub FrmPassWord_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            txtPassWord.Text = ""
            mintPassWord = -1
            ActiveControl = txtPassWord
        End Sub

        ' 数字以外・空は -1（どの番号とも一致しない）
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Dim intNo As Integer
            mintPassWord = If(Integer.TryParse(txtPassWord.Text, intNo) AndAlso intNo >= 0, intNo, -1)
        End Sub
    End Class

    ''' <summary>マスタ検索画面（接続のみ）</summary>
    Public Class FrmMs_Get
        Inherits System.Windows.Forms.Form
        Public mcnnMate As OracleConnection
    End Class

End Namespace
