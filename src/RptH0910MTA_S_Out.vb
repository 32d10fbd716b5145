Imports GrapeCity.ActiveReports

''' <summary>
''' 請求書（縦）：得意先ごとに改頁。宛名・請求日・請求元店舗と振込先・５つの金額、続けて伝票の行（TYPE 1）。
''' </summary>
Public Class RptH0910MTA_S_Out
    Inherits SectionReport

    ''' <summary>
    ''' 18 per slip row. Rows stop before 1120 on the 1169-high portrait page, and continuation
    ''' pages start the slips at 190.
    ''' </summary>
    Const C_行高 As Integer = 18
    Const C_下端 As Integer = 1120
    Const C_続き頁開始 As Integer = 190

    Protected mfnt As New Font("IPAGothic", 8.0!)
    Protected mfntB As New Font("IPAGothic", 9.0!, FontStyle.Bold)
    Private mfntNm As New Font("IPAGothic", 14.0!, FontStyle.Bold)
    Private mfntTitle As New Font("IPAGothic", 20.0!, FontStyle.Bold)

    ' 頁：得意先計の行・その頁の伝票行・得意先内の頁番号
    Private Structure udtPage
        Dim rowKyaku As DataRow
        Dim lstRow As List(Of DataRow)
        Dim intNo As Integer
    End Structure
    ''' <summary>
    ''' Built on page 1 by subPage_Set. Its count is the total page count, and each entry is one
    ''' printed page.
    ''' </summary>
    Private mlstPage As List(Of udtPage)

    Private Shared ReadOnly mintX() As Integer = {40, 125, 190, 235, 455, 510, 580, 665, 740}
    Private Shared ReadOnly mintW() As Integer = {80, 60, 40, 215, 50, 65, 80, 70, 80}

    ''' <summary>１頁目の伝票行の開始位置（金額欄の下）</summary>
    Protected Overridable Function fnc明細開始(ByVal lngKyaku As Long) As Integer
        Return 330
    End Function

    ''' <summary>金額欄の下に追加する内容（S2 で税率別）</summary>
    Protected Overridable Sub sub追加項目(ByVal g As Graphics, ByVal lngKyaku As Long)
    End Sub

    ''' <summary>請求元の下に追加する内容（S2 で登録番号）</summary>
    Protected Overridable Sub sub請求元追加(ByVal g As Graphics, ByVal intY As Integer)
    End Sub

    ''' <summary>
    ''' Walks gdtbMain once. A TYPE 0 row opens page 1 of that customer at fnc明細開始. Later rows are
    ''' added until the next one would pass C_下端, and then a continuation page starts at 190. From
    ''' 330 that gives 43 rows on page 1 (the 44th would reach 1122), and 51 rows on each
    ''' continuation page.
    ''' </summary>
    Private Sub subPage_Set()
        mlstPage = New List(Of udtPage)
        Dim page As udtPage = Nothing
        Dim intY As Integer
        For Each row As DataRow In gdtbMain.Rows
            ' The end-marker row stops the walk. Any rows after it are ignored.
            If CLng(row("KYAKUCD")) = 9999999999999 Then Exit For
            If CInt(row("TYPE")) = 0 Then
                page = New udtPage With {.rowKyaku = row, .lstRow = New List(Of DataRow), .intNo = 1}
                mlstPage.Add(page)
                intY = fnc明細開始(CLng(row("KYAKUCD")))
            ElseIf page.rowKyaku IsNot Nothing Then
                If intY + C_行高 > C_下端 Then
                    page = New udtPage With {.rowKyaku = page.rowKyaku, .lstRow = New List(Of DataRow), .intNo = page.intNo + 1}
                    mlstPage.Add(page)
                    intY = C_続き頁開始
                End If
                page.lstRow.Add(row)
                intY += C_行高
            End If
        Next
    End Sub

    Protected Overrides Function fncPage_Draw(ByVal g As Graphics, ByVal intPage As Integer) As Boolean
        If intPage = 1 Then subPage_Set()
        ' With no customer rows, Run has already made this page's bitmap, so the output is a
        ' single blank page.
        If mlstPage.Count = 0 Then Return False

        Dim page As udtPage = mlstPage(intPage - 1)
        Dim row As DataRow = page.rowKyaku
        Dim lngKyaku As Long = CLng(row("KYAKUCD"))
        Dim intY As Integer

        '■宛名・請求日
        subText(g, "請　求　書", mfntTitle, 0, 30, PageSize.Width, 1)
        subText(g, Format(gintSEIKYU_DATE, "0000年00月00日") & " 締", mfntB, 560, 40, 230, 2)
        subText(g, "頁 " & Format(page.intNo), mfnt, 560, 60, 230, 2)
        subText(g, Trim(row("KYAKUNM").ToString()) & "　様", mfntNm, 40, 100, 400)
        g.DrawLine(Pens.Black, 40, 126, 420, 126)
        subText(g, "得意先コード: " & lngKyaku.ToString(), mfnt, 40, 132, 300)

        If page.intNo = 1 Then
            '■請求元・振込先
            intY = 100
            subText(g, fnc請求元店舗(), mfntB, 480, intY, 310)
            If gstrBank_name <> "" Then
                subText(g, "振込先: " & gstrBank_name, mfnt, 480, intY + 22, 310)
                subText(g, gstrKOUZA, mfnt, 480, intY + 38, 310)
                subText(g, gstrKOUZA_NAME, mfnt, 480, intY + 54, 310)
            End If
            ' 100 + 72 = 172 lies below the three bank lines at 122, 138 and 154.
            sub請求元追加(g, intY + 72)

            '■金額
            Dim strHead() As String = {"前回請求額", "ご入金額", "繰越金額", "お買上金額", "今回請求額"}
            ' As in the list report, the carried-forward amount is computed as ZENZAN − NYU.
            Dim decKin() As Decimal = {CDec(row("ZENZAN")), CDec(row("NYU")), CDec(row("ZENZAN")) - CDec(row("NYU")), CDec(row("URI")), CDec(row("ZAN"))}
            For ii As Integer = 0 To 4
                ' Five 150-wide boxes from x = 40 to 790. The heading sits in the top 24 and the
                ' amount in the 30 below it.
                g.DrawRectangle(Pens.Black, 40 + ii * 150, 210, 150, 24)
                g.DrawRectangle(Pens.Black, 40 + ii * 150, 234, 150, 30)
                subText(g, strHead(ii), mfntB, 40 + ii * 150, 214, 150, 1)
                subText(g, Format(decKin(ii), "#,##0"), mfntB, 44 + ii * 150, 242, 140, 2)
            Next
            sub追加項目(g, lngKyaku)
            ' Page 1 starts its slips below the amounts and any extra lines, using the same value
            ' subPage_Set used to fill this page.
            intY = fnc明細開始(lngKyaku)
        Else
            intY = C_続き頁開始
        End If

        '■伝票行
        Dim strHeadM() As String = {"日付", "伝票", "区分", "品名", "数量", "単価", "金額", "入金", "摘要"}
        ' Headings are drawn 20 above the first row, and only when the page has slip rows, so a
        ' customer with no slips shows only the amounts.
        If page.lstRow.Count > 0 Then
            For ii As Integer = 0 To 8
                ' Right-aligns slip number, quantity, unit price, amount and payment. Date, type,
                ' name and memo stay left-aligned.
                subText(g, strHeadM(ii), mfntB, mintX(ii), intY - 20, mintW(ii), If(ii = 1 OrElse (ii >= 4 AndAlso ii <= 7), 2, 0))
            Next
            g.DrawLine(Pens.Black, 40, intY - 2, 820, intY - 2)
        End If
        For Each rowM As DataRow In page.lstRow
            subMeisai(g, intY, rowM)
            intY += C_行高
        Next

        Return intPage < mlstPage.Count
    End Function

    Private Sub subMeisai(ByVal g As Graphics, ByVal intY As Integer, ByVal row As DataRow)
        Dim intLine As Integer = CInt(row("LINE"))
        ' The name is JANNM plus REC_MARK. When both are empty, NYUKINNM is used instead.
        Dim strNm As String = row("JANNM").ToString() & row("REC_MARK").ToString()
        If strNm = "" Then strNm = row("NYUKINNM").ToString()
        subText(g, Format(CInt(row("SDATE")), "0000/00/00"), mfnt, mintX(0), intY, mintW(0))
        subText(g, row("DENP").ToString(), mfnt, mintX(1), intY, mintW(1), 2)
        subText(g, row("KUBNNM").ToString(), mfnt, mintX(2), intY, mintW(2))
        ' A LINE of 99999999 with no JANNM prints as a slip-total row labelled "伝票計" plus
        ' NYUKINNM.
        subText(g, If(intLine = 99999999 AndAlso row("JANNM").ToString() = "", "伝票計 " & row("NYUKINNM").ToString(), strNm), mfnt, mintX(3), intY, mintW(3))
        ' Zero quantities and amounts leave the cell blank rather than printing 0.
        If CDec(row("KOSU")) <> 0 Then subText(g, Format(CDec(row("KOSU")), "#,##0.##"), mfnt, mintX(4), intY, mintW(4), 2)
        If CDec(row("URKIN")) <> 0 Then subText(g, Format(CDec(row("URKIN")), "#,##0"), mfnt, mintX(5), intY, mintW(5), 2)
        If CDec(row("URKEI")) <> 0 Then subText(g, Format(CDec(row("URKEI")), "#,##0"), mfnt, mintX(6), intY, mintW(6), 2)
        If CDec(row("NYUKIN")) <> 0 Then subText(g, Format(CDec(row("NYUKIN")), "#,##0"), mfnt, mintX(7), intY, mintW(7), 2)
        subText(g, row("MEMO").ToString(), mfnt, mintX(8), intY, mintW(8))
    End Sub

    ''' <summary>請求元：請求元選択が店舗なら請求元（レジ）の店舗、それ以外（システム・非表示）は振込先店舗</summary>
    Private Function fnc請求元店舗() As String
        With gFrmプリント範囲
            If .gbox_chk_3.Visible AndAlso .chk3_1.Checked Then
                Return gFnc店舗名称取得(CInt(Val(.txtレジFrom.Text)))
            End If
            Return gFnc店舗名称取得(CInt(Val(.txt店舗１From.Text)))
        End With
    End Function

End Class
