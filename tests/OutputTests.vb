Imports PdfSharp.Pdf.IO

''' <summary>The result list's F5 表示, F6 即印字, F7 ＰＤＦ and F8 ＣＳＶ.</summary>
Public Class OutputTests

    Private Const C_DIR As String = "/tmp/H0910MTA/test"

    Private Shared Function fncPages(ByVal strFile As String) As Integer
        ' Opens the PDF in PdfSharp's import mode, which is enough to read the page count.
        Using pdf = PdfReader.Open(strFile, PdfDocumentOpenMode.Import)
            Return pdf.PageCount
        End Using
    End Function

    Private Shared Sub subDir()
        ' Deletes the folder recursively and then recreates it, so it starts empty; the F7 test's
        ' exact file count depends on this.
        If IO.Directory.Exists(C_DIR) Then IO.Directory.Delete(C_DIR, True)
        IO.Directory.CreateDirectory(C_DIR)
    End Sub

    Private Shared Sub subKey(ByVal n As Integer)
        ' Presses function key n on the result list's key panel, whereas Program.Key presses it on
        ' the range form.
        gFrm売掛繰越.CntFP.cntFkey_Down_Chk(n)
    End Sub

    <Fact>
    Public Sub F5_previews_the_list_and_the_invoices_of_the_report_type()
        ' Adds a name-master row (MAIN 999, SUB 347, VALUE1 1) that sets the report type; the
        ' assertions below expect it to select the S2 invoice report.
        Program.Db(Program.Sname(999, 347, 1))
        Dim intPages As New List(Of Integer)
        Program.Run(
            Sub()
                ' The action runs each time the result list opens, so two F12 presses give two
                ' entries: first the list, then the invoices after rbn1_2 is checked.
                Program.OnResult(
                    Sub()
                        subKey(5)
                        intPages.Add(Program.PreviewPages)
                    End Sub)
                ExtractTests.Range("0")
                Program.Key(12)
                gFrmプリント範囲.rbn1_2.Checked = True
                Program.Key(12)
            End Sub)
        ' one list page; one invoice page a customer, S2 for report type 1
        Assert.Equal({1, 3}, intPages)
        ' Reports gets each report's type name once, in the order the preview forms appeared.
        Assert.Equal({"RptH0910MTA_Out", "RptH0910MTA_S2_Out"}, Program.Reports)
    End Sub

    <Fact>
    Public Sub F6_prints_the_invoices_to_the_printer()
        Program.Db()
        Dim strOut As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' Files already in $HOME/PDF are counted first, so that only a file added by this run
        ' passes the check below.
        Dim intBefore As Integer = If(IO.Directory.Exists(strOut), IO.Directory.GetFiles(strOut).Length, 0)
        Dim strMsg As String = ""
        Program.Run(
            Sub()
                Program.OnResult(
                    Sub()
                        ' F6 is pressed inside the result-list action, before the harness presses
                        ' F1 to close the list, so the message is read while the list is still
                        ' open.
                        subKey(6)
                        strMsg = gFrm売掛繰越.CntFP.mcntFPstrMsg
                    End Sub)
                gFrmプリント範囲.rbn1_2.Checked = True
                ExtractTests.Range("0")
                Program.Key(12)
            End Sub)
        Assert.Equal("印刷が終了しました。", strMsg)
        ' the cups-pdf queue writes the printed pages
        Dim files() As String = {}
        ' Polls up to 60 times at 500 ms, about 30 seconds in all, because the print queue writes
        ' its file after the program has ended.
        For ii As Integer = 1 To 60
            If IO.Directory.Exists(strOut) Then files = IO.Directory.GetFiles(strOut)
            If files.Length > intBefore Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(files.Length > intBefore)
        Threading.Thread.Sleep(1000)
        ' The newest file by write time is taken as this run's output; its 3 pages are one invoice
        ' for each of 1001, 1002 and 1003.
        Assert.Equal(3, fncPages(files.OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()))
    End Sub

    <Fact>
    Public Sub F7_writes_the_chosen_PDF_or_one_per_customer()
        Program.Db()
        subDir()
        Program.Run(
            Sub()
                Program.OnResult(Sub() subKey(7))
                ' SaveAs is the name the harness types into the save dialog, so the F7 in the
                ' result action saves the list there.
                Program.SaveAs = C_DIR & "/list.PDF"
                ExtractTests.Range("0")
                Program.Key(12)
                Assert.Equal("ＰＤＦ出力が終了しました。", gFrmプリント範囲.CntFP.mcntFPstrMsg)
                ' 請求書発行 with ＰＤＦ出力 得意先別: no dialog, a file a customer in the PDF folder
                Program.SaveAs = Nothing
                gFrmプリント範囲.rbn1_2.Checked = True
                ' rbn3_2 selects one PDF per customer, which shows no dialog; gstrIniPDF_PATH
                ' sends those files into C_DIR.
                gFrmプリント範囲.rbn3_2.Checked = True
                gstrIniPDF_PATH = C_DIR
                Program.Key(12)
            End Sub)
        Assert.Equal(1, fncPages(C_DIR & "/list.PDF"))
        For Each strName As String In {"1001_山田商店", "1002_鈴木工業", "1003_佐藤建設"}
            Assert.Equal(1, fncPages(C_DIR & "/" & strName & "様2026年12月31日請求書.PDF"))
        Next
        ' Four files: the list plus one invoice for each of the three customers, and nothing else.
        Assert.Equal(4, IO.Directory.GetFiles(C_DIR).Length)
    End Sub

    <Fact>
    Public Sub F8_writes_the_list_as_CSV_and_remembers_the_folder_and_a_cancelled_F7_leaves_it()
        Program.Db()
        subDir()
        Dim strMsg As New List(Of String)
        Dim strTitle As String = ""
        Program.Run(
            Sub()
                Program.OnResult(
                    Sub()
                        ' Three F8 attempts: Nothing cancels the dialog, list.txt is refused for
                        ' its extension and list.csv is written.
                        For Each strName As String In {Nothing, "list.txt", "list.csv"}
                            Program.SaveAs = If(strName Is Nothing, Nothing, C_DIR & "/" & strName)
                            subKey(8)
                            strMsg.Add(gFrmプリント範囲.CntFP.mcntFPstrMsg)
                        Next
                        strTitle = Program.SaveTitle
                        Program.SaveAs = Nothing
                        ' The cancelled F7 gives the same cancel message and must leave the
                        ' remembered CSV folder unchanged.
                        subKey(7)
                        strMsg.Add(gFrmプリント範囲.CntFP.mcntFPstrMsg)
                    End Sub)
                ExtractTests.Range("0")
                Program.Key(12)
            End Sub)
        Assert.Equal({"書き出しを中止しました。", "ファイルの拡張子が正しくありません。", "ＣＳＶ書き出しが終了しました。", "書き出しを中止しました。"}, strMsg)
        Assert.Equal("売掛請求処理ＣＳＶ書出し", strTitle)
        ' The file is read as Shift_JIS: a title line, a header line, then one row for each
        ' customer, each row ending in a trailing comma.
        Dim strLines() As String = IO.File.ReadAllLines(C_DIR & "/list.csv", Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("売掛請求処理(H0910MTA)", strLines(0))
        Assert.Equal("店舗,店舗名称,得意先,得意先名称,前回請求額,ご入金額,繰越金額,お買上金額,今回請求額", strLines(1))
        Assert.Equal("0,名称未登録,1001,山田商店,6000,6000,0,22000,22000,", strLines(2))
        Assert.Equal("0,名称未登録,1003,佐藤建設,0,0,0,3300,3300,", strLines(4))
        Dim strIni As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"), Text.Encoding.GetEncoding("Shift_JIS"))
        ' After the successful F8, the remembered folder in INI/初期設定.xml must be C_DIR.
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & C_DIR & "</XmlCSV_WRITE_PATHLast>", strIni)
    End Sub

End Class
