Imports GrapeCity.ActiveReports

''' <summary>
''' 請求一覧表（横）：得意先ごとに１行（前回請求額・ご入金額・繰越金額・お買上金額・今回請求額）と合計。
''' </summary>
Public Class RptH0910MTA_Out
    Inherits SectionReport

    ''' <summary>
    ''' 26 customer rows fit on each page. For example, 53 rows give (53 + 25) \ 26 = 3 pages. With
    ''' 0 rows, Math.Max still gives one page, so the heading and a zero total print.
    ''' </summary>
    Const C_行数 As Integer = 26
    Const C_行高 As Integer = 22

    Private mfnt As New Font("IPAGothic", 9.0!)
    Private mfntB As New Font("IPAGothic", 9.0!, FontStyle.Bold)
    Private mfntTitle As New Font("IPAGothic", 16.0!, FontStyle.Bold)
    ''' <summary>
    ''' Built only on page 1 and reused by later pages, so the pages must be drawn in order starting
    ''' at 1, as Run does.
    ''' </summary>
    Private mlstRow As List(Of DataRow)

    ''' <summary>
    ''' Seven columns: code, name, then five right-aligned amounts. The last one ends at 1010 + 120
    ''' = 1130, the right end of the rules.
    ''' </summary>
    Private Shared ReadOnly mintX() As Integer = {40, 180, 490, 620, 750, 880, 1010}
    Private Shared ReadOnly mintW() As Integer = {130, 300, 120, 120, 120, 120, 120}

    Protected Overrides Function fncPage_Draw(ByVal g As Graphics, ByVal intPage As Integer) As Boolean
        Dim intMaxPage As Integer
        Dim intY As Integer

        If intPage = 1 Then
            ' 得意先計（TYPE 0）の行。KYAKUCD 9999999999999 は終了行
            mlstRow = New List(Of DataRow)
            For Each row As DataRow In gdtbMain.Rows
                If CInt(row("TYPE")) = 0 AndAlso CLng(row("KYAKUCD")) <> 9999999999999 Then mlstRow.Add(row)
            Next
        End If
        intMaxPage = Math.Max(1, (mlstRow.Count + C_行数 - 1) \ C_行数)

        '■タイトル・範囲
        With gFrmプリント範囲
            subText(g, "請求一覧表", mfntTitle, 0, 30, PageSize.Width, 1)
            subText(g, Format(intPage) & " / " & Format(intMaxPage) & " 頁", mfnt, 1000, 40, 130, 2)
            ' The "～ To" part of the store range is added only while txt店舗To is visible.
            subText(g, "店舗: " & .txt店舗From.Text & " " & .lbl店舗NmFrom.Text &
                    If(.txt店舗To.Visible, " ～ " & .txt店舗To.Text & " " & .lbl店舗NmTo.Text, ""), mfnt, 40, 80, 500)
            subText(g, "締日: " & .txtレポートFrom.Text & "   期間: " &
                    If(gblnFree, .txt日付From.Text & " ～ ", "") & .txt日付To.Text, mfnt, 40, 100, 500)
        End With

        '■見出し（帳票ヘッダー項目Ａ）
        intY = 140
        With gudt帳票ヘッダー項目Data(1)
            Dim strHead() As String = {.mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5, .mstrHeaderNm6, .mstrHeaderNm7}
            For ii As Integer = 0 To 6
                subText(g, Trim(strHead(ii)), mfntB, mintX(ii), intY, mintW(ii), If(ii >= 2, 2, 0))
            Next
        End With
        g.DrawLine(Pens.Black, 40, intY + 20, 1130, intY + 20)

        '■明細
        For ii As Integer = (intPage - 1) * C_行数 To Math.Min(intPage * C_行数, mlstRow.Count) - 1
            intY += C_行高
            subLine(g, intY, mfnt, mlstRow(ii)("KYAKUCD").ToString(), mlstRow(ii)("KYAKUNM").ToString(),
                    CDec(mlstRow(ii)("ZENZAN")), CDec(mlstRow(ii)("NYU")), CDec(mlstRow(ii)("URI")), CDec(mlstRow(ii)("ZAN")))
        Next

        '■合計（最終頁）
        If intPage = intMaxPage Then
            ' The totals add up every customer row, not just this page's rows, and print only on
            ' the last page.
            Dim decTotal(3) As Decimal
            For Each row As DataRow In mlstRow
                decTotal(0) += CDec(row("ZENZAN"))
                decTotal(1) += CDec(row("NYU"))
                decTotal(2) += CDec(row("URI"))
                decTotal(3) += CDec(row("ZAN"))
            Next
            intY += C_行高 + 4
            g.DrawLine(Pens.Black, 40, intY - 2, 1130, intY - 2)
            subLine(g, intY, mfntB, "", "合計（" & Format(mlstRow.Count) & "件）", decTotal(0), decTotal(1), decTotal(2), decTotal(3))
        End If

        ' Returning False after the last page ends Run's loop.
        Return intPage < intMaxPage
    End Function

    Private Sub subLine(ByVal g As Graphics, ByVal intY As Integer, ByVal fnt As Font, ByVal strCd As String, ByVal strNm As String,
                        ByVal decZen As Decimal, ByVal decNyu As Decimal, ByVal decUri As Decimal, ByVal decZan As Decimal)
        subText(g, strCd, fnt, mintX(0), intY, mintW(0))
        subText(g, strNm, fnt, mintX(1), intY, mintW(1))
        subText(g, Format(decZen, "#,##0"), fnt, mintX(2), intY, mintW(2), 2)
        subText(g, Format(decNyu, "#,##0"), fnt, mintX(3), intY, mintW(3), 2)
        ' The carried-forward column is computed here, not read from the data. For example, a
        ' previous bill of 10,000 and a payment of 4,000 give 6,000.
        subText(g, Format(decZen - decNyu, "#,##0"), fnt, mintX(4), intY, mintW(4), 2)
        subText(g, Format(decUri, "#,##0"), fnt, mintX(5), intY, mintW(5), 2)
        subText(g, Format(decZan, "#,##0"), fnt, mintX(6), intY, mintW(6), 2)
    End Sub

End Class
