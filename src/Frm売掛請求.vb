' Shows the receivable billing screen, built from the criteria on gFrmプリント範囲, and turns the data
' in gdtbMain into a preview, a printout, PDF files or a CSV file. Function keys arrive through
' CntFP.cntFkey_Down, either from the panel or forwarded by the KeyDown handler, and a Select on
' the key number picks the output. Every report path sets the global gintPrintType (1 preview, 2
' print, 3 PDF) and puts a report object on an mFrmRptPrint dialog, chosen by rbn1_1 and
' gintReportType. File names, paths, message texts and write status all pass through the shared
' gobjCommDB object, whose fields must be set before pfcCSV_Write_Main or the report dialog runs.
' Per-customer invoice PDFs empty gdtbMain, refill it with one customer at a time and restore the
' full table afterwards.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section

Imports clsCommDB
Imports cls共通処理

Public Class Frm売掛請求

    '------------------------------------------------------------------------------------------------------------
    '   イベント定義
    '------------------------------------------------------------------------------------------------------------
    Public Event Frm売掛繰越_Out(ByVal e As Integer)


    '------------------------------------------------------------------------------------------------------------
    '   キー操作(ファンクションキーのみ)
    '------------------------------------------------------------------------------------------------------------
    Private Sub Frm売掛請求_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Or e.KeyCode = Keys.F5 Or e.KeyCode = Keys.F6 Or e.KeyCode = Keys.F7 Or e.KeyCode = Keys.F8 Then
            ' F1 to F12 are consecutive key codes, so this gives the function number used by the
            ' Select in CntFP_cntFkey_Down, F5 giving 5 (preview). F1 and F5 to F8 are forwarded
            ' from the keyboard.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If

    End Sub


    '------------------------------------------------------------------------------------------------------------
    '   Event
    '------------------------------------------------------------------------------------------------------------
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Dim clsComM As mclsCommDB

        ' The message area is cleared and redrawn with Disp(5) before any key is handled, so an
        ' old status text does not stay visible during the new action.
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)

        Select Case e
            Case 1  '終了
                Me.Close()

            Case 5  'プレビュー

                Dim Frm_Print As mFrmRptPrint
                Frm_Print = New mFrmRptPrint

                ' Preview sets mode 1 before the dialog opens; the print branch uses 2 and both
                ' PDF routes use 3.
                gintPrintType = 1

                ' The list layout (rbn1_1) uses RptH0910MTA_Out with PintTatePrint False. The
                ' invoice layout uses the S2 report when gintReportType is 1 and the S report for
                ' any other value, with PintTatePrint True. The same choice is repeated in cases 6
                ' and 7 and in Sub請求書_個別処理_PdfOut, so a new layout has to be added in all four
                ' places.
                If gFrmプリント範囲.rbn1_1.Checked Then
                    Frm_Print.Report = New RptH0910MTA_Out
                    Frm_Print.PintTatePrint = False
                Else
                    Select Case gintReportType
                        Case 1
                            Frm_Print.Report = New RptH0910MTA_S2_Out
                        Case Else
                            Frm_Print.Report = New RptH0910MTA_S_Out
                    End Select
                    Frm_Print.PintTatePrint = True
                End If

                ' ShowDialog blocks until the report dialog is closed, so the dialog is only
                ' disposed after output has finished.
                Frm_Print.ShowDialog()

                Frm_Print.Dispose()
                Frm_Print = Nothing

            Case 6  '印刷
                '■開始メッセージ
                clsComM = gobjCommDB
                ' Start and end messages for printing go to the function panel of gFrm売掛繰越, not to
                ' this form's CntFP. That panel is redrawn and refreshed after the dialog closes.
                If clsComM.FncGET_MSG(24, 24) = True Then
                    gFrm売掛繰越.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                clsComM = Nothing
                '---

                Dim Frm_Print As mFrmRptPrint
                Frm_Print = New mFrmRptPrint

                gintPrintType = 2

                If gFrmプリント範囲.rbn1_1.Checked Then
                    Frm_Print.Report = New RptH0910MTA_Out
                    Frm_Print.PintTatePrint = False
                Else
                    Select Case gintReportType
                        Case 1
                            Frm_Print.Report = New RptH0910MTA_S2_Out
                        Case Else
                            Frm_Print.Report = New RptH0910MTA_S_Out
                    End Select
                    Frm_Print.PintTatePrint = True
                End If

                Frm_Print.ShowDialog()

                Frm_Print.Dispose()
                Frm_Print = Nothing

                '■終了メッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(25, 25) = True Then
                    gFrm売掛繰越.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                clsComM = Nothing
                '---
                gFrm売掛繰越.CntFP.cntsubFP_Disp(5)
                gFrm売掛繰越.CntFP.Refresh()

            Case 7  'PDF出力
                '■開始メッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(28, 28) = True Then
                    CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                clsComM = Nothing

                CntFP.cntsubFP_Disp(5)

                '個別処理
                Dim Frm_Print As mFrmRptPrint
                Dim lngStatus As Integer
                ' When rbn1_2 and rbn3_2 are both checked, one PDF per customer is written under
                ' gstrIniPDF_PATH without any file dialog. Otherwise subPDFFile_Out asks for a
                ' single file, and its status decides whether the report runs.
                If gFrmプリント範囲.rbn1_2.Checked = True And gFrmプリント範囲.rbn3_2.Checked = True Then
                    Sub請求書_個別処理_Main()
                Else
                    lngStatus = subPDFFile_Out()
                    ' 名前が選ばれた時（状態 0）だけ出力する
                    If lngStatus = 0 Then
                        Frm_Print = New mFrmRptPrint
                        gintPrintType = 3
                        If gFrmプリント範囲.rbn1_1.Checked Then
                            Frm_Print.Report = New RptH0910MTA_Out
                            Frm_Print.PintTatePrint = False
                        Else
                            Select Case gintReportType
                                Case 1
                                    Frm_Print.Report = New RptH0910MTA_S2_Out
                                Case Else
                                    Frm_Print.Report = New RptH0910MTA_S_Out
                            End Select
                            Frm_Print.PintTatePrint = True
                        End If

                        Frm_Print.ShowDialog()

                        Frm_Print.Dispose()
                        Frm_Print = Nothing
                    End If
                End If

                '■終了メッセージ（書き出した時だけ）
                clsComM = gobjCommDB
                ' In the per-customer branch lngStatus is never assigned and keeps its default 0,
                ' so message 29 is shown there as well. After a cancelled or failed file dialog it
                ' is not shown.
                If lngStatus = 0 AndAlso clsComM.FncGET_MSG(29, 29) = True Then
                    CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                clsComM = Nothing
                CntFP.cntsubFP_Disp(5)

            Case 8  'ＣＳＶ書き出し

                '処理
                subＣＳＶ書出処理()

            Case 12  '戻る
                ' Returning only raises the event with 1 and leaves closing or switching screens
                ' to its handler, unlike key 1, which closes this form directly.
                RaiseEvent Frm売掛繰越_Out(1)

        End Select

        e = 0
    End Sub

    '------------------------------------------------------------------------------------------------------------
    '   Form_Shown（表示の度に行う為 Load で受ける。Mono の Shown は最初の表示だけ）
    '------------------------------------------------------------------------------------------------------------
    Private Sub Frm売掛繰越_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Copies the selection criteria from the range form into this screen's header fields. The
        ' title and the availability of key 8 (CSV) depend on whether the list (rbn1_1) or invoice
        ' issue was chosen. CSV export is enabled only for the list.
        With gFrmプリント範囲

            Me.lbl明細.Visible = False
            If .rbn1_1.Checked = True Then
                '一覧
                CntHP.mcntHP_NAME(0) = "売掛請求一覧表"
                CntFP.mcntFPintF_FUNC(8) = True
                CntFP.cntsubFP_Disp(1)
            Else
                '書き出し
                CntHP.mcntHP_NAME(0) = "売掛請求書発行"
                '明細付き/無し
                If .chk2_1.Checked = True Then
                    Me.lbl明細.Visible = True
                    Me.lbl明細.Text = "明細印字"
                End If
                '---

                CntFP.mcntFPintF_FUNC(8) = False
                CntFP.cntsubFP_Disp(1)
            End If

            CntHP.mcntHP_Disp()

            '店舗
            If .txt店舗To.Visible = False Then
                lbl店舗から.Visible = False
                Me.txt店舗To.Visible = False
                lbl店舗NmTo.Visible = False
            End If

            ' Captions are copied with every "*" replaced by a space.
            lbl店舗.Text = Replace(.lbl店舗.Text, "*", " ")
            txt店舗From.Text = .txt店舗From.Text
            lbl店舗NmFrom.Text = .lbl店舗NmFrom.Text
            txt店舗To.Text = .txt店舗To.Text
            lbl店舗NmTo.Text = .lbl店舗NmTo.Text

            '締日
            lbl締日.Text = .lblレポート.Text
            txt締日.Text = .txtレポートFrom.Text

            '基準日
            lbl基準日.Text = Replace(.lbl日付.Text, "*", " ")

            ' gblnFree only decides whether the From date is shown and copied; the To date is
            ' copied in both cases.
            If gblnFree = True Then
                txt基準日From.Visible = True
                txt基準日From.Text = .txt日付From.Text
            Else
                txt基準日From.Visible = False
            End If

            txt基準日To.Text = .txt日付To.Text
            ' Billing date global: the To date text with its slashes removed becomes an integer,
            ' so text in yyyy/mm/dd form gives yyyymmdd. CInt raises an error if anything
            ' non-numeric remains.
            gintSEIKYU_DATE = CInt(Replace(.txt日付To.Text, "/", ""))

            '得意先
            lbl仕入.Text = Replace(.lbl得意先.Text, "*", " ")
            txt仕入From.Text = .txt得意先From.Text
            lbl仕入from.Text = .lbl得意先NmFrom.Text
            txt仕入To.Text = .txt得意先To.Text
            lbl仕入To.Text = .lbl得意先NmTo.Text

        End With

        gKYAKU_Max = gdtbTotal.Rows.Count

        ' gKYAKU_Max holds the row count of gdtbTotal. With 17 or more rows the grid is made 18
        ' pixels wider (1006 instead of 988).
        If gKYAKU_Max < 17 Then
            dgv1.Width = 988
        Else
            dgv1.Width = 1006
        End If

        'バー初期化
        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)

        dgv1.Focus()

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)

    End Sub
    Private Sub Frm売掛請求_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Gives the window a fixed border with no control box, no title text and no size grip.
        Me.ControlBox = False
        Me.Text = " "
        Me.SizeGripStyle = Windows.Forms.SizeGripStyle.Hide
        Me.FormBorderStyle = FormBorderStyle.Fixed3D

    End Sub

    ''' <summary>
    ''' Runs a CSV export. It shows start message 26 on the range form's panel, fills gobjCommDB's
    ''' write settings and lets pfcCSV_Write_Main obtain the target. Header, titles and rows are
    ''' written only when the returned status is 0. Status 1 shows message 21, 2 shows 23 and any
    ''' other value shows 20.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim strFileName As String
        Dim lngStatus As Integer
        Dim clsComM As mclsCommDB

        '■開始メッセージ
        clsComM = gobjCommDB
        If clsComM.FncGET_MSG(26, 26) = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
        End If
        clsComM = Nothing

        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' The title and the default file name use gHeaderTitle with full-width and half-width
        ' spaces removed. For example, title "A B" with program ID X gives the name "AB_X.csv".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        '起動時はiniを読み込みする、以降はその時のデータを保持
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ' pfcCSV_Write_Main reads the fields set above, so they must be assigned first. The chosen
        ' file name and the status are read back from the same object afterwards.
        gobjCommDB.pfcCSV_Write_Main()
        strFileName = gobjCommDB.mstrCSV_Write_File_Name
        lngStatus = gobjCommDB.mintCSV_Write_Status

        Select Case lngStatus
            Case 0
                ' Rows are written only after the header and titles succeed. Any failed write
                ' leaves the end message unshown and the remembered last path unchanged.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        '■終了メッセージ
                        clsComM = gobjCommDB
                        If clsComM.FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                        End If
                        clsComM = Nothing

                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        '起動時はiniを読み込みする、以降はその時のデータを保持
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                '■キャンセルメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
            Case 2
                '■エラーメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
            Case Else
                '■エラーメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Writes the first line: the cleaned title, the program ID in parentheses and a CR LF. It then
    ''' writes the column titles. This is the only write that passes False as the second argument;
    ''' the title and row writes pass True. On failure, message 20 is shown in a message box and
    ''' False is returned.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strHeader As String
        strHeader = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHeader) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Head = False
        End If

    End Function

    '***********************************************************************************************************************
    '*　機能     : タイトル項目を出力します。 						                                                           *
    '* 							                                                                                           *
    '* 返り値     : True  - 出力成功                                                                                      *
    '*              False - 出力失敗									                                                   *
    '*        							                                                                               *
    '* 機能説明   : タイトル項目出力処理         					                                                           *
    '***********************************************************************************************************************

    Private Function fncCSV_Write_Title() As Boolean
        Dim strTitle As String
        '項目タイトルの編集と書き出し

        strTitle = "店舗,店舗名称,得意先,得意先名称,"
        ' Nine column titles in all. fncCSV_Write_Item must emit its fields in this same order.
        strTitle = strTitle & "前回請求額,ご入金額,繰越金額,お買上金額,今回請求額"
        '---

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then
            fncCSV_Write_Title = True
        Else
            '■エラーメッセージ
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            '---

            fncCSV_Write_Title = False
        End If

    End Function

    '***********************************************************************************************************************
    '*　機能     : ＣＳＶデータ内容を出力します。 					                                                           *
    '* 							                                                                                           *
    '* 返り値     : True  - 出力成功                                                                                      *
    '*              False - 出力失敗									                                                   *
    '*        							                                                                               *
    '* 機能説明   : アイテム処理         					                                                           *
    '***********************************************************************************************************************

    Private Function fncCSV_Write_Item() As Boolean
        Dim lngColmMaxCnt As Integer
        Dim lngRowCnt As Integer

        lngColmMaxCnt = gdtbMain.Columns.Count
        lngRowCnt = 0

        ' Progress bar: the total row count goes into Pbar(0) and the current row into Pbar(1),
        ' redrawn after every row.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = lngRowCnt

        ' The result starts as True and only becomes False on the first failed write, which also
        ' ends the loop. Lines already written stay in the file.
        fncCSV_Write_Item = True

        For Each TargetRecord As DataRow In gdtbMain.Rows
            Dim strItemData As String

            lngRowCnt = lngRowCnt + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = lngRowCnt
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            strItemData = ""
            '店舗・KYAKUCD・KYAKUNM・ZENZAN・NYU・ZAN・URI
            If CInt(TargetRecord("TENPO")) = 99999 Then
                strItemData = strItemData & ","
                strItemData = strItemData & "店舗合計,"
            Else
                strItemData = strItemData & TargetRecord("TENPO").ToString & ","
                ' When fncTenpo_Nm_Get returns an empty name, the text of message 87 is used in
                ' its place.
                If gFrmプリント範囲.fncTenpo_Nm_Get(CInt(TargetRecord("TENPO"))) = "" Then
                    With gobjCommDB
                        If .FncGET_MSG(87, 87) = True Then
                            strItemData = strItemData & .mstrMsg_1 & ","
                        End If
                    End With
                Else
                    strItemData = strItemData & gFrmプリント範囲.fncTenpo_Nm_Get(CInt(TargetRecord("TENPO"))) & ","
                End If
            End If
            strItemData = strItemData & TargetRecord("KYAKUCD").ToString & ","
            strItemData = strItemData & TargetRecord("KYAKUNM").ToString & ","
            strItemData = strItemData & TargetRecord("ZENZAN").ToString & ","
            strItemData = strItemData & TargetRecord("NYU").ToString & ","
            ' The carry-over amount is derived as previous billing minus payment; for example,
            ' ZENZAN 50000 and NYU 30000 give 20000. Both fields must convert to Decimal, or CDec
            ' raises an error.
            strItemData = strItemData & CStr(CDec(TargetRecord("ZENZAN")) - CDec(TargetRecord("NYU"))) & ","
            ' Purchases (URI) and then the current billing (ZAN) follow, matching the last two
            ' titles.
            strItemData = strItemData & TargetRecord("URI").ToString & ","
            strItemData = strItemData & TargetRecord("ZAN").ToString & ","

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItemData) = True Then
            Else
                '■エラーメッセージ
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                fncCSV_Write_Item = False
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Copies every row of gdtbMain into gdtbMainBack and empties gdtbMain so the per-customer loop
    ''' can refill it. Afterwards it restores all rows from the backup and clears the backup. A
    ''' single mFrmRptPrint dialog is created here and reused for every customer.
    ''' </summary>
    Private Sub Sub請求書_個別処理_Main()
        Dim I As Integer
        Dim row1 As DataRow

        gdtbMainBack.Clear()
        For I = 0 To gdtbMain.Rows.Count - 1 Step 1
            row1 = gdtbMain.Rows(I)
            gdtbMainBack.ImportRow(row1)
        Next I

        gdtbMain.Clear()

        Dim FrmRp_Print As mFrmRptPrint
        FrmRp_Print = New mFrmRptPrint

        Call Sub請求書_個別処理_Go(FrmRp_Print)
        FrmRp_Print.Dispose()
        FrmRp_Print = Nothing

        ' The restore is needed because after the loop gdtbMain holds only the last customer's
        ' rows plus a closing row.
        gdtbMain.Clear()
        For I = 0 To gdtbMainBack.Rows.Count - 1 Step 1
            row1 = gdtbMainBack.Rows(I)
            gdtbMain.ImportRow(row1)
        Next I

        gdtbMainBack.Clear()

    End Sub
    ''' <summary>
    ''' Walks the backup rows in order and collects consecutive rows with the same KYAKUCD in
    ''' gdtbMain. When the code changes, the finished group gets a closing row and is passed to
    ''' Sub請求書_個別処理_PdfOut. Rows of one customer must be adjacent; otherwise that customer is split
    ''' into several outputs with the same file name.
    ''' </summary>
    Private Sub Sub請求書_個別処理_Go(ByVal FrmRp_Print As mFrmRptPrint)
        Dim intDATASU As Integer
        Dim lngKYAKUCD As Long
        Dim lngOLD_KYAKUCD As Long

        Dim strNM As String
        Dim rowBack As DataRow
        Dim rowSet As DataRow

        ' 0 means no group has started yet, so the first row opens a group without producing
        ' output.
        lngOLD_KYAKUCD = 0
        strNM = ""

        If gdtbMainBack.Rows.Count > 0 Then
            For intDATASU = 0 To gdtbMainBack.Rows.Count - 1 Step 1
                rowBack = gdtbMainBack.Rows(intDATASU)
                lngKYAKUCD = CLng(rowBack("KYAKUCD"))

                '合計行を超えたらブレイク
                If lngKYAKUCD = 9999999999999 Then
                    Exit For
                End If

                If lngKYAKUCD <> lngOLD_KYAKUCD Then
                    If lngOLD_KYAKUCD <> 0 Then
                        ' Closing row: TYPE 0, KYAKUCD set to the total value and the other key
                        ' columns set to 0. It is appended after the customer's own rows, just
                        ' before output.
                        rowSet = gdtbMain.NewRow
                        rowSet("TYPE") = 0
                        rowSet("KYAKUCD") = 9999999999999
                        rowSet("SDATE") = 0
                        rowSet("TENPO") = 0
                        rowSet("REGNO") = 0
                        rowSet("DENP") = 0
                        rowSet("KUBN") = 0
                        rowSet("LINE") = 0
                        gdtbMain.Rows.Add(rowSet)

                        Call Sub請求書_個別処理_PdfOut(lngOLD_KYAKUCD, strNM, FrmRp_Print)
                    End If
                    gdtbMain.Clear()
                    gdtbMain.ImportRow(rowBack)
                    ' Only a TYPE 0 row supplies the customer name. A group without one keeps the
                    ' previous customer's name in strNM.
                    If CInt(rowBack("TYPE")) = 0 Then
                        strNM = Trim(CStr(rowBack("KYAKUNM")))
                    End If
                Else
                    gdtbMain.ImportRow(rowBack)
                    If CInt(rowBack("TYPE")) = 0 Then
                        strNM = Trim(CStr(rowBack("KYAKUNM")))
                    End If
                End If
                lngOLD_KYAKUCD = lngKYAKUCD

            Next

            ' The last group is never output inside the loop, so it is closed and output here.
            ' Example: codes 101, 101, 205, then the total row. 101 opens a group and the second
            ' 101 joins it. 205 outputs 101 and opens a new group. The total row ends the loop,
            ' and these lines output 205, giving two PDFs.
            rowSet = gdtbMain.NewRow
            rowSet("TYPE") = 0
            rowSet("KYAKUCD") = 9999999999999
            rowSet("SDATE") = 0
            rowSet("TENPO") = 0
            rowSet("REGNO") = 0
            rowSet("DENP") = 0
            rowSet("KUBN") = 0
            rowSet("LINE") = 0
            gdtbMain.Rows.Add(rowSet)

            Call Sub請求書_個別処理_PdfOut(lngOLD_KYAKUCD, strNM, FrmRp_Print)

        End If

    End Sub

    ''' <summary>
    ''' Prepares one customer's PDF. It sets print type 3, picks the S2 or S invoice report by
    ''' gintReportType and builds the target path in gobjCommDB.mstrCSV_Write_File_Name. It then
    ''' shows the shared dialog modally. A new report object is assigned for every customer.
    ''' </summary>
    Private Sub Sub請求書_個別処理_PdfOut(ByVal lngKyaku As Long, ByVal strNM As String, ByVal FrmRp_Print As mFrmRptPrint)

        gintPrintType = 3
        Select Case gintReportType
            Case 1
                FrmRp_Print.Report = New RptH0910MTA_S2_Out
            Case Else
                FrmRp_Print.Report = New RptH0910MTA_S_Out
        End Select

        With gobjCommDB
            ' The path is gstrIniPDF_PATH, then the customer code as a plain integer, "_", the
            ' trimmed name with 様, the range form's To date with slashes removed and formatted
            ' through 0000年00月00日, and finally 請求書.PDF. The date text must be numeric once the
            ' slashes are removed, or CInt raises an error.
            .mstrCSV_Write_File_Name = gstrIniPDF_PATH & "\" & Format(lngKyaku, "0") & "_" & Trim(strNM) & "様" & _
                Format(CInt(Replace(gFrmプリント範囲.txt日付To.Text, "/", "")), "0000年00月00日") & "請求書.PDF"
        End With

        FrmRp_Print.PintTatePrint = True

        FrmRp_Print.ShowDialog()

    End Sub

    '***********************************************************************************************************************
    '*　機能     : ＰＤＦファイル出力処理           					                                                           *
    '* 							                                                                                           *
    '* 返り値     : 0     - 出力成功                                                                                      *
    '*              1     - キャンセル                                                                                    *
    '*              その他 - 出力失敗								                                                       *
    '***********************************************************************************************************************
    Private Function subPDFFile_Out() As Integer
        Dim strFileName As String
        Dim lngStatus As Integer
        Dim clsComM As mclsCommDB

        ' Uses the same dialog mechanism as the CSV export, but with a PDF filter and a fixed
        ' starting folder, gstrIniPDF_PATH. Unlike the CSV export, no chosen path is stored for
        ' the next call.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        strFileName = gobjCommDB.mstrCSV_Write_File_Name
        lngStatus = gobjCommDB.mintCSV_Write_Status

        ' Status 0 shows message 29, 1 the cancel message 21, 2 message 22 and any other value
        ' message 20, each on the range form's panel. The status is returned so that the caller
        ' runs the report only on 0.
        Select Case lngStatus
            Case 0
                '■終了メッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                clsComM = Nothing
                '---
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1
                '■キャンセルメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
            Case 2
                '■エラーメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
            Case Else
                '■エラーメッセージ
                clsComM = gobjCommDB
                If clsComM.FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = clsComM.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                clsComM = Nothing
        End Select

        Return lngStatus

    End Function
End Class
