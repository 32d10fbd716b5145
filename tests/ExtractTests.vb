''' <summary>F12 抽出: the customers, their periods, the queries and the result list.</summary>
Public Class ExtractTests

    ''' <summary>Sets the base month, closing day and dates on the range form.</summary>
    Friend Shared Sub Range(ByVal strSime As String, Optional ByVal strYM As String = "2026/12")
        With gFrmプリント範囲
            .txt年月From.Text = strYM
            .txt日付From.Text = strYM & "/01"
            .txt日付To.Text = strYM & "/31"
            .txtレポートFrom.Text = strSime
            If strSime <> "0" Then Program.Enter(.txt日付To, .txt日付To.Text)
        End With
    End Sub

    ''' <summary>F12 for 請求書発行 with 明細プリント over closing day 0.</summary>
    Private Shared Sub subInvoice_Extract()
        Program.Run(
            Sub()
                gFrmプリント範囲.rbn1_2.Checked = True
                gFrmプリント範囲.chk2_1.Checked = True
                Range("0")
                Program.Key(12)
            End Sub)
    End Sub

    Friend Shared Function fncTotal() As String
        Dim lst As New List(Of String)
        For Each row As DataRow In gdtbTotal.Rows
            lst.Add(String.Join(" ", {row("KYAKUCD"), row("ZENZAN"), row("NYU"), row("KURI"), row("URI"), row("ZAN")}.Select(Function(o) CDec(o).ToString("0"))))
        Next
        Return String.Join(", ", lst)
    End Function

    <Fact>
    Public Sub Extractions_show_the_bills_and_the_range_of_each()
        Program.Db()
        Dim strTitle As New List(Of String)
        Dim blnF8 As New List(Of Boolean)
        Program.Run(
            Sub()
                Program.OnResult(
                    Sub()
                        strTitle.Add(gFrm売掛繰越.CntHP.mcntHP_NAME(0))
                        blnF8.Add(gFrm売掛繰越.CntFP.mcntFPintF_FUNC(8))
                        Assert.Equal("2026/12/31", gFrm売掛繰越.txt基準日To.Text)
                        Assert.Equal(gdtbTotal.Rows.Count, gFrm売掛繰越.dgv1.Rows.Count)
                    End Sub)
                Range("0")
                Program.Key(12)
                ' 前回 = balance before the period, 繰越 = 前回 − 入金, 今回 = 前回 + お買上 − 入金
                Assert.Equal("1001 6000 6000 0 22000 22000, 1002 0 0 0 4320 4320, 1003 0 0 0 3300 3300", fncTotal())
                ' 対象締日 left empty is the base date range, as 0
                gFrmプリント範囲.txtレポートFrom.Text = ""
                Program.Enter(gFrmプリント範囲.txt年月From, "2026/12")
                Program.Key(12)
                Assert.Equal("1001 6000 6000 0 22000 22000, 1002 0 0 0 4320 4320, 1003 0 0 0 3300 3300", fncTotal())
                gFrmプリント範囲.rbn1_2.Checked = True
                gFrmプリント範囲.chk2_1.Checked = True
                Program.Key(12)
                Assert.Equal("1001 6000 6000 0 22000 22000, 1002 0 0 0 4320 4320, 1003 0 0 0 3300 3300", fncTotal())
            End Sub)
        Assert.Equal({"売掛請求一覧表", "売掛請求一覧表", "売掛請求書発行"}, strTitle)
        Assert.Equal({True, True, False}, blnF8)
    End Sub

    <Fact>
    Public Sub Closing_days_give_each_customer_its_own_period()
        Program.Db()
        Program.Run(
            Sub()
                ' SIME1 20: 2026/11/21 .. 2026/12/20
                Range("20")
                Program.Key(12)
                Assert.Equal("1001 11000 11000 0 22000 22000", fncTotal())
                ' SIME2 25 follows SIME1 10: 2026/12/11 .. 2026/12/25, the 12/08 sale is the previous balance
                Range("25")
                Program.Key(12)
                Assert.Equal("1003 3300 0 3300 0 3300", fncTotal())
                ' 99: from the day after the previous month end
                Range("31")
                Program.Key(12)
                Assert.Equal("1002 0 0 0 4320 4320", fncTotal())
            End Sub)
    End Sub

    <Fact>
    Public Sub No_customer_or_no_rows_give_their_messages()
        Program.Db("insert into KMF values (1, 1004, '田中', 5, 0, 0, 0)",
                   "insert into URTZT (KAISYA, S_DATE, TENPO, REGNO, DENP, KUBN, DKUBN, KYAKU, URI) values (1, 20270110, 1, 1, 500, 1, 1, 1004, 1000)")
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    .chk1_1.Checked = True
                    .txt得意先From.Text = "5000"
                    .txt得意先To.Text = "6000"
                    Range("0")
                    Program.Key(12)
                    Assert.Contains("売掛対象得意先はありませんでした。", Program.Messages)
                    ' a closing day no customer has
                    .txt得意先From.Text = "0"
                    Range("7")
                    Program.Key(12)
                    Assert.Equal(2, Program.Messages.Count)
                    ' 1004 closes on the 5th but has nothing up to then
                    .txt得意先To.Text = "9999999999999"
                    Range("5")
                    Program.Key(12)
                    Assert.Contains("該当するデータがありません。", Program.Messages)
                    Assert.Equal("該当するデータがありません。", .CntFP.mcntFPstrMsg)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub Invoice_with_details_reads_slips_lines_tax_marks_and_rates()
        Program.Db()
        subInvoice_Extract()
        Dim rows = gdtbMain.Rows.Cast(Of DataRow)().Where(Function(r) CLng(r("KYAKUCD")) = 1001 AndAlso CInt(r("DENP")) = 200).ToList()
        ' line 1 tax-exclusive, line 2 (tax division 1) tax-inclusive with its mark, the slip tax and the slip total
        Assert.Equal({"1 お茶 10000", "2 食品* 11000", "99999998 消費税等 2000", "99999999  22000"},
                     rows.Select(Function(r) r("LINE").ToString() & " " & r("JANNM").ToString() & " " & CDec(r("URKEI")).ToString("0")))
        Assert.Equal("※", gdtbMain.Rows.Cast(Of DataRow)().First(Function(r) CLng(r("KYAKUCD")) = 1002 AndAlso CInt(r("LINE")) = 1)("REC_MARK"))
        ' payments are named from the name master
        Assert.Equal("振込", gdtbMain.Rows.Cast(Of DataRow)().First(Function(r) CInt(r("DENP")) = 201)("NYUKINNM"))
        ' per rate: the amount without tax and the tax
        Assert.Equal({"1001 10 20000 2000", "1002 8 4000 320", "1003 10 3000 300"},
                     gdtbTAXData.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).OrderBy(Function(x) x))
    End Sub

    <Fact>
    Public Sub Outside_tax_and_one_tax_code_take_their_own_paths()
        Program.Db(Program.Sname(999, 92, 1), "delete from TAXMF where TAXCD = 2", "update URTZT set TAX = 0")
        subInvoice_Extract()
        ' the outside tax of each sales slip comes from its DKUBN 0 row
        Assert.Equal({"200 2000", "300 400", "301 -80", "400 300"},
                     gdtbMain.Rows.Cast(Of DataRow)().Where(Function(r) CInt(r("LINE")) = 99999998).Select(Function(r) r("DENP").ToString() & " " & CDec(r("URKEI")).ToString("0")))
        Assert.Equal(0, gdtbTAXData.Rows.Count)
        Assert.Equal("", gdtbMain.Rows.Cast(Of DataRow)().First(Function(r) CLng(r("KYAKUCD")) = 1002 AndAlso CInt(r("LINE")) = 1)("REC_MARK"))
    End Sub

    <Fact>
    Public Sub All_customers_keeps_those_without_trade_or_balance()
        ' 1005 bought and paid before the period: its bill is all 0
        Program.Db("insert into KMF values (1, 1005, '高橋', 0, 0, 0, 0)",
                   "insert into URTZT (KAISYA, S_DATE, TENPO, REGNO, DENP, KUBN, DKUBN, KYAKU, URI, NYUKIN) values" &
                   " (1, 20261101, 1, 1, 600, 1, 1, 1005, 1000, 0), (1, 20261102, 1, 1, 601, 30, 11, 1005, 0, 1000)")
        Dim strKyaku As New List(Of String)
        Program.Run(
            Sub()
                Program.OnResult(Sub() strKyaku.Add(String.Join(" ", gdtbTotal.Rows.Cast(Of DataRow)().Select(Function(r) r("KYAKUCD").ToString()))))
                Range("0")
                Program.Key(12)
                gFrmプリント範囲.rbn2_2.Checked = True
                Program.Key(12)
            End Sub)
        Assert.Equal({"1001 1002 1003", "1001 1002 1003 1005"}, strKyaku)
    End Sub

End Class
