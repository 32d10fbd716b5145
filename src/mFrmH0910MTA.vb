' Extracts customer receivables for billing. Load opens or reuses the shared Oracle connection,
' passes it to the global master objects, copies start-up settings into globals and builds empty
' result tables. Shown wires handlers to the range form gFrmプリント範囲 and shows it modally. The
' screen layout comes from a Shift_JIS XML of comma-separated strings, which is written with
' defaults when it is absent. On F12, Fnc実行条件チェック builds the customer list with closing-date
' ranges, and sub問合せ実行処理 stores it in a work table, merges the gFrm買掛売掛明細 results into gdtbMain,
' sorts them, builds gdtbTotal and shows gFrm売掛繰越.
Imports System.ComponentModel
Imports Oracle.DataAccess.Client
Imports GrapeCity.ActiveReports
Imports cls画面


Public Class mFrmH0910MTA
    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed then closes
    ''' gobjCommDB.mcnnMate. A connection taken over from ModH0910MTA_Main.mcnnMate is left open.
    ''' </summary>
    Private mblnDBOpen As Boolean
    ''' <summary>
    ''' Relative path that starts with a backslash, so subXml_画面定義_Read can append it directly to
    ''' either the system directory or the application start path.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\H0910MTA_売掛請求.xml"
    ''' <summary>
    ''' Full path chosen by subXml_画面定義_Read. The same path is used for reading, and for writing
    ''' defaults when the file is missing.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is both read and written with this encoding, so a hand-edited file must
    ''' stay Shift_JIS for its Japanese captions to load correctly.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Replaced wholesale by Deserialize, or filled field by field by subXML_NoFile.
    ''' subXml_to_項目Data then splits each field on commas.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData()
    ''' <summary>
    ''' Built once for XmlData and shared by the read path (Deserialize) and the default-writing
    ''' path (Serialize).
    ''' </summary>
    Dim serializer As System.Xml.Serialization.XmlSerializer = _
            New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' Result count that gates the result screen: gFrmプリント範囲_Out shows gFrm売掛繰越 only when it is
    ''' above 0. It is set to the customer count during the check, to 1 after slip lines load, to -1
    ''' when a slip tax cannot be read, and finally to the gdtbMain row count.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0
    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer
    ''' <summary>
    ''' Raw command line captured in Load. The end of subXml_to_項目Data splits it on commas into
    ''' gudtCommandData(1..5).
    ''' </summary>
    Dim mstrCommand As String
    Dim mintStepCo As Integer
    Dim mintZan_S As Integer
    Dim mintKYAKU As Integer
    Dim mintHenpin As Integer
    Dim mintTax As Integer
    Dim mintSonota As Integer
    Dim mintHarai As Integer
    Dim mintZan_E As Integer


    'ファンクションキー ＦＰの表示番号 
    Const C_F終了 As Integer = 1
    Const C_F中止 As Integer = 3
    Const C_F印刷 As Integer = 5
    Const C_F即印刷 As Integer = 6
    Const C_FＰＤＦ As Integer = 7
    Const C_FＣＳＶ As Integer = 8
    Const C_F実行 As Integer = 12
    Const C_F担当 As Integer = 13
    Const C_F設定 As Integer = 17
    'Radio設定項目
    Const C_RBN1_1 As Integer = 31
    Const C_RBN1_2 As Integer = 32
    Const C_RBN1_3 As Integer = 33
    Const C_RBN1_4 As Integer = 34
    Const C_RBN1_5 As Integer = 35
    Const C_RBN1_6 As Integer = 36
    Const C_RBN2_1 As Integer = 41
    Const C_RBN2_2 As Integer = 42
    Const C_RBN2_3 As Integer = 43
    Const C_RBN2_4 As Integer = 44
    Const C_RBN2_5 As Integer = 45
    Const C_RBN2_6 As Integer = 46
    Const C_RBN3_1 As Integer = 51
    Const C_RBN3_2 As Integer = 52
    Const C_RBN3_3 As Integer = 53
    Const C_RBN3_4 As Integer = 54
    Const C_RBN3_5 As Integer = 55
    Const C_RBN3_6 As Integer = 56

    '項目位置表示番号（ラベル）
    Const C_店舗 As Integer = 1
    Const C_年月 As Integer = 2
    Const C_日付 As Integer = 3
    Const C_大分 As Integer = 4
    Const C_分類 As Integer = 5
    Const C_部門 As Integer = 6
    Const C_仕入先 As Integer = 7
    Const C_メーカー As Integer = 8
    Const C_商品 As Integer = 9
    Const C_得意先 As Integer = 10
    Const C_担当者 As Integer = 11
    Const C_担当者変更 As Integer = 91
    Const C_クラス As Integer = 12
    Const C_委託 As Integer = 13
    Const C_レポート As Integer = 14
    Const C_レジ As Integer = 15
    Const C_締日 As Integer = 16

    '項目位置表示番号（テキスト）
    Const C_店舗F As Integer = 1
    Const C_年月F As Integer = 3
    Const C_日付F As Integer = 5
    Const C_大分F As Integer = 7
    Const C_分類F As Integer = 9
    Const C_部門F As Integer = 11
    Const C_仕入先F As Integer = 13
    Const C_メーカーF As Integer = 15
    Const C_商品F As Integer = 17
    Const C_得意先F As Integer = 19
    Const C_担当者F As Integer = 21
    Const C_クラスF As Integer = 23
    Const C_委託F As Integer = 25
    Const C_レポートF As Integer = 27
    Const C_レジF As Integer = 29

    Const C_店舗T As Integer = 2
    Const C_年月T As Integer = 4
    Const C_日付T As Integer = 6
    Const C_大分T As Integer = 8
    Const C_分類T As Integer = 10
    Const C_部門T As Integer = 12
    Const C_仕入先T As Integer = 14
    Const C_メーカーT As Integer = 16
    Const C_商品T As Integer = 18
    Const C_得意先T As Integer = 20
    Const C_担当者T As Integer = 22
    Const C_クラスT As Integer = 24
    Const C_委託T As Integer = 26
    Const C_レポートT As Integer = 28
    Const C_レジT As Integer = 30


    'チェックボックス設定項目
    Const C_チェック1 As Integer = 1
    Const C_チェック2 As Integer = 2

    'ラジオボックス設定項目
    Const C_ラジオ1 As Integer = 1
    Const C_ラジオ2 As Integer = 2
    Const C_ラジオ3 As Integer = 3

    '帳票ヘッダー項目設定項目
    Const C_ヘッダー1 As Integer = 1
    Const C_ヘッダー2 As Integer = 2
    Const C_ヘッダー3 As Integer = 3
    Const C_ヘッダー4 As Integer = 4

    '項目条件Flag
    Const C_基本 As Integer = 0
    Const C_バラ As Integer = 1
    Const C_P部門売上 As Integer = 1
    Const C_P商品売上 As Integer = 1
    Const C_Pメーカー売上 As Integer = 1

    '条件項目最小最大カラム番号
    Const C_店舗1 As Integer = 27
    Const C_店舗1F As Integer = C_店舗1 * 2 - 1
    Const C_店舗1T As Integer = C_店舗1 * 2

    '条件項目位置表示番号（チェックボックス）
    Const C_チェック3 As Integer = 3

    ''' <summary>
    ''' Runs after Shown calls Close, including when F1 closes the range dialog. The operator is
    ''' formatted to five digits (42 becomes "00042") and the level to one digit. These values and
    ''' the last CSV path go into Xml初期設定 before psb共通終了 runs. The connection is closed only if this
    ''' form opened it, and the module-level objects are then set to Nothing.
    ''' </summary>
    Private Sub mFrmH0910MTA_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        '正常終了
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        ' mblnDBOpen is False when Load found ModH0910MTA_Main.mcnnMate already open. That
        ' connection belongs to whoever opened it and is left open here.
        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' The objects are released only after psb共通終了 and the connection close, because both of
        ' those calls still go through gobjCommDB.
        ModH0910MTA_Main.gobjCommDB = Nothing
        ModH0910MTA_Main.gobjTenpo = Nothing
        ModH0910MTA_Main.gobjBumon = Nothing
        ModH0910MTA_Main.gobjKMF = Nothing
        ModH0910MTA_Main.gobjSystm = Nothing
        ModH0910MTA_Main.gobjSname = Nothing
        ModH0910MTA_Main.gobjTaxMF = Nothing
        ModH0910MTA_Main.gFrmMs_Get = Nothing
        ModH0910MTA_Main.gFrm買掛売掛明細 = Nothing
        ModH0910MTA_Main.gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Prepares everything the range dialog and the extraction need, in this order: common start,
    ''' connection, sharing the connection, system date, settings copies, その他名 flags, command line,
    ''' screen definition, system master, and finally the empty tables. Each failure here ends the
    ''' process with End, which stops immediately without raising FormClosed.
    ''' </summary>
    Private Sub mFrmH0910MTA_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        gstrVER = "Ver " & ProductVersion
        gstrAPL_PATH = Application.StartupPath
        '複数処理用変数
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' pfc共通開始 must succeed before anything else uses gobjCommDB. Otherwise the message is
        ' shown and End terminates the program.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If


        ' A closed module connection means this form is the first user. It opens the connection
        ' through gobjCommDB, publishes it to the module and records ownership in mblnDBOpen.
        If ModH0910MTA_Main.mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ModH0910MTA_Main.mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' The connection is already open, so gobjCommDB adopts it. mblnDBOpen stays False so
            ' FormClosed leaves it alone.
            gobjCommDB.mcnnMate = ModH0910MTA_Main.mcnnMate
            mblnDBOpen = False
        End If


        ' All eight master objects and the three sub forms get the same connection, so every query
        ' in this program runs on one session. This must follow the open above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjKMF.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate
        gobjURTZ.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm買掛売掛明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate


        ' The same eight master objects, plus the range form, share gobjCommDB rather than
        ' creating their own.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjKMF.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjTaxMF.mobjcommDB = gobjCommDB
        gobjURTZ.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' システム日付時間の取得。
        gobjCommDB.pfcGetSysdate()

        ' Start date and time come from the database clock read by pfcGetSysdate, not from the
        ' local machine.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' A value of 1 enables Fnc伝票合計消費税取得 and the REC_MARK lookup in subMain_Update_伝票明細.
        gintMultipleTax = gobjCommDB.MultipleTax

        ' Start-up settings are copied into globals. Of these, glngIni担当者, gintIni担当Level and
        ' gstrIniCSV_WRITE_PATHLast are written back by FormClosed.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' The own store defaults to the configured store. In store mode 3, Fnc実行条件チェック replaces it
        ' with the entered store.
        gint自店舗 = gintIni店舗

        ' 商品名称の店舗コード（入力・表示用）をロックするのか？の設定値をグローバル変数へ
        gintSyohnTenpoLock = 0

        ' Each block in this sequence follows the same pattern. It puts the company, main 999 and
        ' a sub code into slot 0 of mudtSNAME and calls fncその他名_get. Only on success does it take
        ' VALUE1, so a missing record leaves the default set just before the block.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get() = True Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' The lock value read above is handed to gobjSyohn, which receives no other notice of it.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        ' When above 0, SubFrikomu_Get reads the transfer bank details of the entered store.
        gintFBANK_DispType = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 89
            If .fncその他名_get() Then gintFBANK_DispType = CInt(.mudtSNAME(0).mdecVALUE1)
        End With

        ' 0 or 1 in the code below. Under 0, detail lines with TAXKUBN 1 use tax-included amounts,
        ' and list-detail mode skips rows with GDKUBN 0. Under 1, excluded amounts are used and
        ' per-slip tax rows are added in sub問合せ実行処理.
        gintTAXType = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 92
            If .fncその他名_get() Then gintTAXType = CInt(.mudtSNAME(0).mdecVALUE1)
        End With

        gintURKIN_Disp = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 99
            If .fncその他名_get() Then gintURKIN_Disp = CInt(.mudtSNAME(0).mdecVALUE1)
        End With

        ' When 1, F3 resets both store fields to the configured store.
        gintParTenpoFlag = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 234
            If .fncその他名_get() Then gintParTenpoFlag = CInt(.mudtSNAME(0).mdecVALUE1)
        End With


        ' 処理開始店舗Mode
        gintSyoiTenpo = 0
        ' Store mode 0 to 3. It drives which store fields ShownGo enables, how Fnc実行条件チェック fills
        ' gintTenpo_S/E, and the gintURSyoriTenpo passed to every extraction.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 251
            If .fncその他名_get() Then gintSyoiTenpo = CInt(.mudtSNAME(0).mdecVALUE1)
        End With

        ' When 1, ShownGo hides the register group and tax rows are labelled 消費税 instead of 消費税等.
        gintReportType = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 347
            If .fncその他名_get() Then gintReportType = CInt(.mudtSNAME(0).mdecVALUE1)
        End With


        ' Taken from NM2 of main 616, sub 1, trimmed. It stays blank when the record is missing.
        gstrInVoice_No = ""
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 616
            .mudtSNAME(0).mlngSUB = 1
            If .fncその他名_get() Then gstrInVoice_No = Trim(.mudtSNAME(0).mstrNM2)
        End With

        ' コマンドラインの取得
        mstrCommand = Command()

        ' Must run after Command() above, because subXml_to_項目Data ends by splitting mstrCommand.
        subXml_画面定義_Read()

        ' システムマスター設定
        gobjSystm.subシステム_Clear_All()
        ' The slot is cleared and keyed by company before the read. Its HAJIME and SIME become
        ' gint期首 and gint締日, which Sub日付設定処理 and Sub締日処理 pass to gobj日付管理.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' メインデータテーブル設定
        subMainDataTable_Set()

    End Sub

    ''' <summary>
    ''' Shown runs once after Load. It first sets the result screen gFrm売掛繰越's header and keys (F1
    ''' is 戻る there), then configures the range form and shows it modally. When the dialog returns,
    ''' this form closes itself, which fires FormClosed.
    ''' </summary>
    Private Sub FrmH0910MTA_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        '画面定義
        Dim ii As Integer

        ' ウインドウ表示時はファンクションキー情報をファンクションキーコントロールへ設定してさらに表示
        With gFrm売掛繰越
            '********************************************
            ' ヘッダーの表示
            '********************************************
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_Disp()

            ' ファンクションキーのマスク設定（使わないファンクションキーを押せないようにする）
            '       引数：Intex = Function キーの番号(1 ～ )
            '       引数：Mask  = True（表示／使用可能）
            '                     False（非表示／使用不可能）
            ' ラベル：Lablel  = Function キーの表示するテキスト
            ' バックボタンカラー：BcolorF = キーの色
            ' バックボタンカラー：BcolorB = ラベルの色

            .CntFP.mcntFP_Init()

            .CntFP.mcntFPintF_FUNC(0) = True

            ' On the result screen F1 returns to the range form. F5 to F8 (display, direct print,
            ' PDF, CSV) are enabled there and disabled on the range form below.
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "戻る"
            .CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            ' ファンクションキーを画面表示
            .CntFP.cntsubFP_Disp(1)

        End With


        ' While True, every radio and check change handler returns at once, so the control changes
        ' made during setup do not run their logic. It is cleared just before the dialog opens.
        mblnFrmChg_Cancel = True

        '対象範囲画面呼び出し
        With gFrmプリント範囲

            ' Handlers are attached here after Load has filled the shared data. Shown runs once
            ' per form, so each handler is attached once.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg

            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg

            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            AddHandler .Frmプリント範囲_Chk3chg, AddressOf gFrmプリント範囲_Chk3Chg

            ' The range form receives the same relative definition path.
            .mstr画面定義_File = mstr画面定義_File

            '項目設定：チェックボックス項目設定
            ReDim .gudtCommandData(gudtCommandData.Length)
            ' This assignment replaces the array the ReDim just created, so the range form ends up
            ' with the data subXml_to_項目Data filled in.
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' タイトル設定
            '******************************************************************
            gHeaderTitle = RTrim(gudt項目Data(0).mstrMemo1)
            '******************************************************************
            ' ヘッダー項目の表示
            '******************************************************************
            .CntHP.mcntHP_Init()
            ' The first line is the title from Memo1 of item 0. The second carries the program id
            ' and version, and the third the store, terminal and operator numbers.
            .CntHP.mcntHP_NAME(0) = gHeaderTitle    '１行目
            .CntHP.mcntHP_NAME(1) = gstrPGMID      ' ２行目
            .CntHP.mcntHP_NAME(2) = gstrVER      ' ２行目
            .CntHP.mcntHP_NAME(3) = "店舗番号:"     ' ３行目
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")     ' ３行目
            .CntHP.mcntHP_NAME(5) = "端末番号:"     ' ３行目
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")     ' ３行目
            .CntHP.mcntHP_NAME(7) = "担当者:"       ' ３行目
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")     ' ３行目

            ' Slot 11 is set only when the XML names a printer; otherwise it keeps what
            ' mcntHP_Init left.
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            '********************************************
            ' ファンクションキーの設定
            '********************************************
            .CntFP.mcntFP_Init()

            .CntFP.mcntFPintF_FUNC(0) = True

            ' On the range form F1 is 終了. gFrmプリント範囲_Out closes both forms for it.
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black

            ' F3 to F8 are configured but shown disabled here. Their Fkey entries are set
            ' separately further down.
            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = System.Drawing.Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = False
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = False
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = False
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = False
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            '********************************************
            ' 実行の設定
            '********************************************
            .CntFP.mcntFPintF_FUNC(C_F実行) = True
            ' F12 抽出 is the key that reaches Fnc実行条件チェック and sub問合せ実行処理 through gFrmプリント範囲_Out.
            .CntFP.mcntFPstrL_NAME(C_F実行) = "F12"
            .CntFP.mcntFPstrB_NAME(C_F実行) = "抽出"
            .CntFP.mcntFPcolBColor(C_F実行) = Color.White
            .CntFP.mcntFPcolFColor(C_F実行) = Color.Black

            '担当者設定
            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"

            .CntFP.mcntFPcolBColor(C_F担当) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = System.Drawing.Color.Black

            '設定の設定
            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"

            .CntFP.mcntFPcolBColor(C_F設定) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = System.Drawing.Color.Black


            ' Copies the enable flag of keys 1 to 24 into Fkey.
            For ii = 1 To 24
                ' The copy takes the display flags as they stand now. The explicit Fkey
                ' assignments after cntsubFP_Disp then override entries 1, 3, 5 to 8, 12, 13 and
                ' 17.
                .Fkey(ii) = .CntFP.mcntFPintF_FUNC(ii)
            Next

            ' ファンクションキーを画面表示
            .CntFP.cntsubFP_Disp(1)

            '--------------------
            '確定押下？初期値ON
            .mblnChk_Cancel = False

            ' ユーザ名表示	
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            '■ファンクションキー処理
            .Fkey(C_F終了) = True
            ' Fkey for F3, F12, F13 and F17 is True although F3, F13 and F17 were displayed as
            ' disabled above. These Fkey values are what subFkey_Function receives.
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = False
            .Fkey(C_F即印刷) = False
            .Fkey(C_FＰＤＦ) = False
            .Fkey(C_FＣＳＶ) = False

            .Fkey(C_F実行) = True
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True

            .subFkey_Function()

            '■内部処理再設定
            gudt項目Data(C_レポート).mlngInitFrom = 0

            'サブ・画面項目を表示させない
            .txt得意先From.Enabled = 0
            ' The customer range starts locked. This matches the default definition, where the
            ' 得意先指定 box has flag 1 rather than 2 and so starts unchecked. gFrmプリント範囲_Chk1Chg
            ' unlocks the range when the box is ticked.
            .txt得意先To.Enabled = 0

            .PblnRbn2_Date_Syori = False ' 追加 v10.35

        End With

        ' ShowDialog below blocks until the range form closes. The following Close then ends this
        ' hidden form.
        mblnFrmChg_Cancel = False

        'ShowDialog
        gFrmプリント範囲.ShowDialog()

        ' 始末
        Close()

    End Sub


    '*******************************************************************************
    '* Ｇｒｉｄの取得処理
    '*
    '*
    '*
    '*******************************************************************************

    '-------------------------------------------------------------------------------
    '　処理概要　：　コマンド処理
    '-------------------------------------------------------------------------------
    Private Sub subCommand_処理()

        ' Picks the initial option of the second radio group from the first command-line value,
        ' but only when that group's flag is 1. A missing or non-numeric value, 0, or any number
        ' outside 1 to 6 checks option 6. The values 1 to 6 check the matching option.
        With gFrmプリント範囲.gudtラジオボックス項目Data(C_ラジオ2)

            If .mintFlag = 1 Then  ' 処理区分
                Select Case gudtCommandData(1).mstrConnand
                    Case Nothing
                        .mblnchkNm6_Chk = True
                    Case Else
                        If IsNumeric(gudtCommandData(1).mstrConnand) Then
                            If CInt(gudtCommandData(1).mstrConnand) = 0 Then
                                .mblnchkNm6_Chk = True
                                Exit Sub
                            End If
                        Else
                            .mblnchkNm6_Chk = True
                            Exit Sub
                        End If
                        ' Reached only with a non-zero number. For example, "3" sets
                        ' mblnchkNm3_Chk, and "9" falls to Case Else and option 6.
                        Select Case CInt(gudtCommandData(1).mstrConnand)
                            Case 1
                                .mblnchkNm1_Chk = True
                            Case 2
                                .mblnchkNm2_Chk = True
                            Case 3
                                .mblnchkNm3_Chk = True
                            Case 4
                                .mblnchkNm4_Chk = True
                            Case 5
                                .mblnchkNm5_Chk = True
                            Case 6
                                .mblnchkNm6_Chk = True
                            Case Else
                                .mblnchkNm6_Chk = True
                        End Select
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' Store name lookup used by F3. It forces the range form's store item flag to 1 so
    ''' fncTenpo_Nm_Get runs its lookup, and then assigns that flag from gudt項目Data(C_店舗).
    ''' </summary>
    Function FncTenpo_Nm_Get(ByVal intCd As Integer) As String
        Dim strNm As String = ""
        With gFrmプリント範囲
            .gudt項目Data(C_店舗).mintFlag = 1
            strNm = .fncTenpo_Nm_Get(intCd)
            .gudt項目Data(C_店舗).mintFlag = gudt項目Data(C_店舗).mintFlag
        End With

        Return strNm

    End Function

    '-------------------------------------------------------------------------------
    '　処理概要　：　画面定義
    '-------------------------------------------------------------------------------
    Private Sub subXml_画面定義_Read()

        '****** Xmlファイルを読み込む.
        ' XMLファイルが存在したらロード、無ければ作成
        With gobjCommDB
            ' With system type 1, a copy in the system directory is preferred. The application
            ' path is used when that copy is missing, or for any other system type.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If System.IO.File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        ' An existing file is parsed. A missing file is first written with defaults and then
        ' parsed the same way, so the item arrays are filled in both cases.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' A file that cannot be read as XmlData shows message 90 and ends the program, as the other
            ' start failures do.
            Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' The reader is closed after Deserialize, and subXml_to_項目Data runs inside the
                ' Try. Therefore a badly formed field string, such as one with too few commas,
                ' also ends in message 90 and program termination.
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                '項目Dataへの転送
                Call subXml_to_項目Data()
            Catch ex As Exception
                '例外が発生した時の処理
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                sr.Close()
                End
            End Try
        Else
            ' subXML_NoFile writes the defaults to mstrXml画面定義_File, so the next start reads the
            ' file instead of recreating it.
            Call subXML_NoFile()
            '項目Dataへの転送
            Call subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Fills mXml画面定義 with a default definition and writes it to the resolved path with Shift_JIS,
    ''' replacing any file there. StreamWriter needs the target directory to exist.
    ''' </summary>
    Private Sub subXML_NoFile()


        ' Header row naming the columns of each item string. After Dummy, the names map in order
        ' to fields 1 to 18 read by sub各項目定義変換処理: Name, Flag, Key, PosX, PosY, Index, TabStop,
        ' Home, Order, NoteFlag, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag,
        ' Memo1, Memo2.
        mXml画面定義.Xml名称 = "Dummy,Name              ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Use   ,             ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,売掛請求処理     　                                  ,                  ,"
        ' Worked example for the store string: Flag 0001 becomes mintFlag 1, Key 1, PosX 220, PosY
        ' 124, InitFrom 0, InitTo 99999 and NnsMaxByte 5. The leading Use label in field 0 is
        ' never read.
        mXml画面定義.Xml店舗 = "Use   　　,店舗コード*: ,0001,001,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Use       ,基準年月*:   ,0001,002,0220,0176,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,請求基準年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Use       ,基準日付*:   ,0001,003,0220,0201,0004,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000008,00000000,請求日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Notuse  ,大分類*:     ,0000,004,0220,0232,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Notuse    ,分類*:       ,0000,005,0220,0232,0000,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Notuse    ,部門*:       ,0000,006,0220,0282,0000,0001,0005,00001,0000,部門                  ,000000000,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml得意先 = "NotUse  ,得意先*:     ,0000,007,0220,0365,0000,0001,0008,00001,0000,得意先                ,000000001,0000000000000,0000000999999,0000000006,00000001,得意先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Notuse,メーカー*:   ,0000,008,0220,0382,0000,0001,0009,00001,0000,メーカー              ,000000000,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Notuse    ,商品*:       ,0000,009,0220,0352,0000,0001,0101,00001,0000,商品　　              ,000000000,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        ' A second assignment to Xml得意先. This later value, with Key 010, Flag 1 and InitTo
        ' 9999999999999, is the one serialized.
        mXml画面定義.Xml得意先 = "Use     ,得意先*:     ,0001,010,0220,0385,0005,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Notuse  ,担当者*:   　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Notuse  ,クラス*:   　,0000,012,0220,0432,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Notuse    ,委託   :     ,0000,013,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
        ' The closing-day item. InitTo 9999 and NnsMaxByte 2 let it hold two digits: 0 means the
        ' free base-date range, and 99 means month end.
        mXml画面定義.Xmlレポート = "Use　 ,対象締日 :   ,0001,015,0220,0236,0003,0001,0999,00001,0001,00-基準日付 ??-締日基準 ,000000000,0000000000000,0000000009999,0000000002,00000001,締日を設定してください。０＝基準日付範囲 ？？＝締日 ９９＝月末            ,                  ,"
        mXml画面定義.Xmlレジ = "NotUse    ,レジ番号 :   ,0001,015,-142,0510,0001,0000,0003,00001,0000,レジ番号　            ,000000000,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"


        mXml画面定義.Xml店舗1 = "Use    　,振込先店舗*: ,0001,001,-142,0350,0001,0000,0003,00001,0000,店舗                  ,000000000,0000000000000,0000000099999,0000000005,00000000,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' Check-box layout: field 1 is the group flag, field 2 the caption, and fields 3 to 6 the
        ' X, Y, width and height. Then come six boxes of four fields each (flag, X, Y, caption) in
        ' fields 7 to 30. A box flag of 2 starts it checked, so both default boxes start
        ' unchecked.
        mXml画面定義.Xmlチェック1 = "Use     ,1,得意先指定　     ,0220,0320,590,062,1,152,024,指定する  ,0,388,024,店舗合計  ,0,588,024,NotUse    ,0,788,024,NotUse    ,0,588,024,NotUse    ,0,588,024,box6    ,,,"
        mXml画面定義.Xmlチェック2 = "Use     ,1,明細プリント     ,0220,0500,590,062,1,152,024,明細行プリントする,0,388,024,店舗合計  ,0,588,024,NotUse    ,0,788,024,NotUse    ,0,588,024,NotUse    ,0,588,024,box6    ,,,"
        mXml画面定義.Xmlチェック3 = "　Use   ,1,請求元選択       ,005,430,210,130,2,030,025,店舗　　　,1,030,050,システム    ,0,040,120,メーカー  ,0,040,160,４半期    ,0,040,200,年　次    ,1,040,240,期間指定,,,"

        ' Radio strings use the check-box layout. Field 7 is 2 in all three defaults, so 請求一覧表,
        ' 取引有のみ and 一括 start selected. With 取引有のみ selected, rbn2_2 is off and gblnPrintAll is
        ' False.
        mXml画面定義.Xmlラジオ1 = "　Use     ,1,処理項目　　     ,0220,0430,590,062,2,152,024,請求一覧表,1,338,024,請求書発行,0,040,120,メーカー別,0,040,150,クラス別  ,0,588,024,NotUse    ,0,588,024,NotUse  ,,,"
        mXml画面定義.Xmlラジオ2 = "　Use     ,1,プリント条件     ,820,280,180,150,2,030,040,取引有のみ,1,030,080,全  て    ,0,040,120,メーカー  ,0,040,160,４半期    ,0,040,200,年　次    ,1,040,240,期間指定,,,"
        mXml画面定義.Xmlラジオ3 = "　Use     ,1,ＰＤＦ出力       ,820,430,180,150,2,030,040,一括　　　,1,030,080,得意先別    ,0,040,120,メーカー  ,0,040,160,４半期    ,0,040,200,年　次    ,1,040,240,期間指定,,,"
        ' Header strings keep Dummy in field 0 and need at least 31 fields, because
        ' sub帳票ヘッダー項目定義変換処理 reads indexes 1 to 30. The trailing commas supply the empty ones.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,得意先,得意先名称,前回請求額,ご入金額,繰越金額,お買上金額,今回請求額,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,商品,商品名称,売上数量,売上金額,構成比,前年比,売上数量,売上金額,構成比,前年比,売上数量,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""


        ' The second argument False overwrites the file rather than appending to it.
        Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)   ' 上書き(*.XML)

        serializer.Serialize(sw, mXml画面定義)

        sw.Close()

    End Sub

    ''' <summary>
    ''' Splits every definition string on commas and hands the parts to the matching converter. Item
    ''' strings go into gudt項目Data by item number, boxes and radios into their own arrays, and
    ''' header rows into gudt帳票ヘッダー項目Data. The command line is parsed last, so Load must have
    ''' captured mstrCommand before this runs.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        ' The title string parsed just below overwrites this, with field 8 of its own. In the
        ' default title that field is 0999, giving 999.
        gudt項目Data(0).mintHome = 14

        Dim strData() As String

        'Title部
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)


        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)

        '年月
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)

        '日付
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)

        '大分類
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)

        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)

        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)

        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        ' Xml得意先 is converted into item 10 here and again below, so both calls leave the same
        ' values.
        Call sub各項目定義変換処理(strData, 10)

        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)


        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)


        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)

        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)

        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)

        '委託
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)

        '締日
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)

        '#レジ番号＃
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)


        '店舗1
        If mXml画面定義.Xml店舗1 <> Nothing Then
            strData = Split(mXml画面定義.Xml店舗1, ",")
            Call sub各項目定義変換処理(strData, C_店舗1)
        End If


        'チェックボックス設定
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)

        ' The third check group is likewise optional, so the range form's chk3 box positions come
        ' from the array only when the element exists.
        If mXml画面定義.Xmlチェック3 <> Nothing Then
            strData = Split(mXml画面定義.Xmlチェック3, ",")
            Call subチェックボックス定義変換処理(strData, C_チェック3)
        End If

        'ラジオボックス設定
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)

        '帳票ヘッダー項目設定
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)


        'プリンター
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' Command arguments are comma-separated. For example, "2,5" fills gudtCommandData(1) with
        ' "2" and gudtCommandData(2) with "5".
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)


    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　コマンド項目変換処理
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim ii As Integer

        ' Maps split position n to gudtCommandData(n+1) for the first five values. Any sixth or
        ' later value is ignored.
        For ii = 0 To strData.GetUpperBound(0)

            Select Case ii
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select
        Next ii

    End Sub


    '-------------------------------------------------------------------------------
    '　機能　：　帳票ヘッダー項目変換処理
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData must have at least 31 elements, or the indexing throws. Field 0 (Dummy) is
        ' skipped, so header columns 1 to 30 map one to one.
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)



    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　チェックボックス項目変換処理
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The string fields are assigned to typed members through implicit conversion, so
        ' non-numeric text in a numeric position throws inside the Try of subXml_画面定義_Read. That
        ' results in message 90.
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)
            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)

            ' Each box is checked on its own: any box whose flag is 2 starts checked. The flag
            ' field itself is also stored in mblnchkNmNFlag.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            End If
            If CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            End If
            If CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            End If
            If CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            End If
            If CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            End If
            If CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            End If

        End With
    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　ラジオボックス項目変換処理
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Same field layout as the check boxes. Radios differ only in how the initial choice is
        ' made.
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)
            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)

            ' The first box with flag 2, scanning 1 to 6, is the only one set, so a group starts
            ' with at most one choice. For example, flags 1,2,2 check box 2 only.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True
            End If
        End With
    End Sub
    '-------------------------------------------------------------------------------
    '　機能　：　各項目変換処理 
    '
    '-------------------------------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData needs at least 19 elements, because fields 1 to 18 are read. Field 0 (the
        ' Use/Notuse label) is not stored. Numeric text converts implicitly, so "0220" becomes
        ' 220.
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            .mintToTxtFlag = strData(12)
            .mlngInitFrom = strData(13)
            .mlngInitTo = strData(14)
            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)

        End With

    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　メインテーブルの定義 
    '
    '-------------------------------------------------------------------------------
    Private Sub subMainDataTable_Set()

        ' Defines the columns of gdtbMain, gdtbTotal and gdtbTAXData, then clones gdtbMain's
        ' structure into gdtbMainBack. It adds columns unconditionally, so it must run only once
        ' per table set. Load is where it runs.
        gdtbMain.Clear()

        With gdtbMain

            Dim ColumnKey(7) As DataColumn

            ColumnKey(0) = .Columns.Add("TYPE", GetType(Integer))  ' 0:顧客計 1:伝票 2:明細
            .Columns("TYPE").DefaultValue = 0
            ColumnKey(1) = .Columns.Add("KYAKUCD", GetType(Long))
            .Columns("KYAKUCD").DefaultValue = 0
            ColumnKey(2) = .Columns.Add("SDATE", GetType(Integer))
            .Columns("SDATE").DefaultValue = 0
            ColumnKey(3) = .Columns.Add("TENPO", GetType(Integer))
            .Columns("TENPO").DefaultValue = 0
            ColumnKey(4) = .Columns.Add("REGNO", GetType(Integer))
            .Columns("REGNO").DefaultValue = 0
            ColumnKey(5) = .Columns.Add("DENP", GetType(Integer))
            .Columns("DENP").DefaultValue = 0
            ColumnKey(6) = .Columns.Add("KUBN", GetType(Integer))
            .Columns("KUBN").DefaultValue = 0
            ColumnKey(7) = .Columns.Add("LINE", GetType(Integer))
            .Columns("LINE").DefaultValue = 0

            ' Every Rows.Find below passes eight values in this column order, and Rows.Add rejects
            ' a second row with the same key.
            .PrimaryKey = ColumnKey

            ' Non-key columns have defaults, so the insert routines can set only what they know
            ' and still add the row with numeric columns at 0 and strings empty.
            .Columns.Add("KYAKUNM", GetType(String))      ' 得意先名称
            .Columns("KYAKUNM").DefaultValue = ""
            .Columns.Add("ZENZAN", GetType(Decimal))      ' 前残
            .Columns("ZENZAN").DefaultValue = 0
            .Columns.Add("URI", GetType(Decimal))      ' 売上
            .Columns("URI").DefaultValue = 0
            .Columns.Add("NYU", GetType(Decimal))        ' 入金
            .Columns("NYU").DefaultValue = 0
            .Columns.Add("ZAN", GetType(Decimal))        ' 差引残
            .Columns("ZAN").DefaultValue = 0
            .Columns.Add("KUBNNM", GetType(String))       ' 売上 返品
            .Columns("KUBNNM").DefaultValue = ""
            .Columns.Add("JAN", GetType(Long))
            .Columns("JAN").DefaultValue = 0

            .Columns.Add("JANNM", GetType(String))
            .Columns("JANNM").DefaultValue = ""
            .Columns.Add("KOSU", GetType(Decimal))
            .Columns("KOSU").DefaultValue = 0
            .Columns.Add("URKIN", GetType(Decimal))
            .Columns("URKIN").DefaultValue = 0
            .Columns.Add("URKEI", GetType(Decimal))
            .Columns("URKEI").DefaultValue = 0
            .Columns.Add("NYUKIN", GetType(Decimal))
            .Columns("NYUKIN").DefaultValue = 0
            .Columns.Add("MEMO", GetType(String))
            .Columns("MEMO").DefaultValue = ""
            .Columns.Add("MEMO1", GetType(String))
            .Columns("MEMO1").DefaultValue = ""
            .Columns.Add("SEIKYSEQ", GetType(Integer))       ' 請求ＳＥＱ
            .Columns("SEIKYSEQ").DefaultValue = 0

            .Columns.Add("NYUKINNM", GetType(String))        ' 入金名称
            .Columns("NYUKINNM").DefaultValue = ""

            ' Counts the slip-total rows merged into a customer row. sub問合せ実行処理 drops a customer
            ' row only when this count and all four amounts are 0.
            .Columns.Add("COUNT", GetType(Integer))
            .Columns("COUNT").DefaultValue = 0          'V2.00
            ' Filled from TaxInfo.REC_MARK only for slip lines under multiple-tax mode; otherwise
            ' it stays empty.
            .Columns.Add("REC_MARK", GetType(String)).DefaultValue = String.Empty            ' V3.00

        End With

        'V3.00 CustomerTotal用DataTable初期化
        gdtbTotal.Clear()


        ' TableKeyを各DataTableに設定
        Dim Total_ColumnKey(0) As DataColumn
        'Column設定(gdtbTotal)
        With gdtbTotal
            ' One row per customer, copied from the TYPE 0 rows of gdtbMain by
            ' subgdtbMain_To_gdtbTotal. This is the grid source of gFrm売掛繰越.
            Total_ColumnKey(0) = .Columns.Add("KYAKUCD", GetType(Long))
            .Columns("KYAKUCD").DefaultValue = 0
            .PrimaryKey = Total_ColumnKey

            .Columns.Add("KYAKUNM", GetType(String))      ' 得意先名称
            .Columns("KYAKUNM").DefaultValue = ""
            .Columns.Add("ZENZAN", GetType(Decimal))      ' 前回請求金額
            .Columns("ZENZAN").DefaultValue = 0
            .Columns.Add("NYU", GetType(Decimal))        ' 今回のご入金額
            .Columns("NYU").DefaultValue = 0
            .Columns.Add("KURI", GetType(Decimal))        ' 繰越
            .Columns("KURI").DefaultValue = 0
            .Columns.Add("URI", GetType(Decimal))      ' 売上
            .Columns("URI").DefaultValue = 0
            .Columns.Add("ZAN", GetType(Decimal))        ' 差引残
            .Columns("ZAN").DefaultValue = 0
            .Columns.Add("SEIKYSEQ", GetType(Integer))       ' 請求SEQ
            .Columns("SEIKYSEQ").DefaultValue = 0
        End With

        gdtbTAXData.Clear()


        Dim tax_Col1, tax_Col2 As DataColumn
        tax_Col1 = gdtbTAXData.Columns.Add("KYAKU", GetType(Long))
        tax_Col2 = gdtbTAXData.Columns.Add("TAXRATE", GetType(Integer))
        ' Tax totals are keyed by customer and tax rate, so slips of one customer at the same rate
        ' add into one row.
        gdtbTAXData.PrimaryKey = New DataColumn() {tax_Col1, tax_Col2}
        gdtbTAXData.Columns.Add("TaxedAmount", GetType(Integer)).DefaultValue = 0
        gdtbTAXData.Columns.Add("TAXKIN", GetType(Integer)).DefaultValue = 0

        ' Clone copies the columns and key but no rows.
        gdtbMainBack = gdtbMain.Clone()

    End Sub


    ''' <summary>
    ''' 明細Row挿入
    ''' </summary>
    ''' <param name="lngKYAKU"></param>
    ''' <remarks></remarks>
    Private Sub subMain_Insert_New(ByVal lngKYAKU As Long)

        ' Adds a customer row with zero amounts. The key is TYPE 0 with only KYAKUCD set, the same
        ' key the balance and slip-total routines look up.
        Dim drw As DataRow
        drw = gdtbMain.NewRow()

        drw("TYPE") = 0
        drw("KYAKUCD") = lngKYAKU
        drw("SDATE") = 0
        drw("TENPO") = 0
        drw("REGNO") = 0
        drw("DENP") = 0
        drw("KUBN") = 0
        drw("LINE") = 0

        subNewRow_Set(drw, lngKYAKU)

        gdtbMain.Rows.Add(drw)

    End Sub

    Private Sub subNewRow_Set(ByRef drow As DataRow, ByVal lngKyaku As Long)

        ' The name comes from the customer master when fncKmf_Check succeeds; otherwise it is
        ' empty.
        With gobjKMF
            .mintKaisya = gintIni会社
            .mlngCd = lngKyaku
            If .fncKmf_Check Then
                drow("KYAKUNM") = .mstrKmf_Name
            Else
                drow("KYAKUNM") = ""
            End If

        End With

        drow("ZENZAN") = 0
        drow("URI") = 0
        drow("NYU") = 0
        drow("ZAN") = 0
        drow("KUBNNM") = 0
        drow("JAN") = 0
        drow("JANNM") = ""
        drow("KOSU") = 0
        drow("URKIN") = 0
        drow("URKEI") = 0
        drow("NYUKIN") = 0
        drow("MEMO") = ""
        drow("MEMO1") = ""
        drow("SEIKYSEQ") = 0


    End Sub

    ''' <summary>
    ''' 前残データセット処理
    ''' </summary>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    Private Sub Sub前残データ_Set(ByVal dROW As DataRow)

        ' Merges one opening-balance row from gudtOutTable_1 into the customer row. If the key is
        ' not found, a row is created; otherwise the balance is added to the existing one.
        Dim KeyValue(7) As Object
        Dim lngKyaku As Long
        Dim rowFind As DataRow

        ' The column is spelled GKAYKU in the extraction output. Every merge routine reads the
        ' customer code from it.
        lngKyaku = CLng(dROW("GKAYKU"))

        KeyValue(0) = 0
        KeyValue(1) = lngKyaku
        KeyValue(2) = 0
        KeyValue(3) = 0
        KeyValue(4) = 0
        KeyValue(5) = 0
        KeyValue(6) = 0
        KeyValue(7) = 0
        rowFind = gdtbMain.Rows.Find(KeyValue)

        If rowFind Is Nothing Then
            subMain_Insert_前残(dROW, lngKyaku)
        Else
            subMain_Update_前残(rowFind, dROW)
        End If


    End Sub
    ''
    Private Sub subMain_Insert_前残(ByVal Row As DataRow, ByVal lngkyaku As Long)

        ' Creates the customer row with name from the source row. It runs the update on the new
        ' row before Rows.Add, so the row enters the table already holding its balance.
        Dim drow As DataRow
        drow = gdtbMain.NewRow()

        drow("TYPE") = 0
        drow("KYAKUCD") = lngkyaku
        drow("SDATE") = 0
        drow("TENPO") = 0
        drow("REGNO") = 0
        drow("DENP") = 0
        drow("KUBN") = 0
        drow("LINE") = 0
        drow("KYAKUNM") = CStr(Row("KYAKUNM"))  ' 顧客名称


        subMain_Update_前残(drow, Row)  ' 前残データセット処理
        gdtbMain.Rows.Add(drow)

    End Sub
    ''
    Private Sub subMain_Update_前残(ByVal rowFind As DataRow, ByVal ROW As DataRow)
        ' Balances accumulate: two source rows with TOT1_KURI 4000 and 6000 leave ZENZAN 10000.
        ' ZAN is set equal to ZENZAN here, and the slip-total step later recomputes it with sales
        ' and payments.
        rowFind("ZENZAN") = CDec(rowFind("ZENZAN")) + CDec(ROW("TOT1_KURI"))
        rowFind("ZAN") = CDec(rowFind("ZENZAN"))
    End Sub
    ''
    Private Sub Sub前残データ_Set範囲(ByVal dROW As DataRow, ByVal lngKyaku As Long)

        ' Same merge as Sub前残データ_Set, except that the customer code is passed in instead of read
        ' from the row.
        Dim KeyValue(7) As Object

        KeyValue(0) = 0
        KeyValue(1) = lngKyaku
        KeyValue(2) = 0
        KeyValue(3) = 0
        KeyValue(4) = 0
        KeyValue(5) = 0
        KeyValue(6) = 0
        KeyValue(7) = 0

        Dim rowFind As DataRow
        rowFind = gdtbMain.Rows.Find(KeyValue)

        If rowFind Is Nothing Then
            subMain_Insert_前残範囲(dROW, lngKyaku)
        Else
            subMain_Update_前残範囲(rowFind, dROW)
        End If
    End Sub

    Private Sub subMain_Insert_前残範囲(ByVal Row As DataRow, ByVal lngkyaku As Long)

        Dim drow As DataRow
        drow = gdtbMain.NewRow()

        drow("TYPE") = 0
        drow("KYAKUCD") = lngkyaku
        drow("SDATE") = 0
        drow("TENPO") = 0
        drow("REGNO") = 0
        drow("DENP") = 0
        drow("KUBN") = 0
        drow("LINE") = 0
        drow("KYAKUNM") = CStr(Row("KYAKUNM"))  ' 得意先名称

        subMain_Update_前残範囲(drow, Row)  ' 前残データセット処理

        gdtbMain.Rows.Add(drow)
    End Sub

    Private Sub subMain_Update_前残範囲(ByVal rowFind As DataRow, ByVal ROW As DataRow)

        rowFind("ZENZAN") = CDec(rowFind("ZENZAN")) + CDec(ROW("TOT1_KURI"))
        rowFind("ZAN") = CDec(rowFind("ZENZAN"))

    End Sub

    ''' <summary>
    ''' 伝票合計データセット処理
    ''' </summary>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    Private Sub Sub伝票合計データ_Set(ByVal dROW As DataRow)

        Dim KeyValue(7) As Object
        Dim lngKyaku As Long
        Dim rowFind As DataRow


        lngKyaku = CLng(dROW("GKAYKU"))

        '顧客明細のデータを取得
        KeyValue(0) = 0
        KeyValue(1) = lngKyaku
        KeyValue(2) = 0
        KeyValue(3) = 0
        KeyValue(4) = 0
        KeyValue(5) = 0
        KeyValue(6) = 0
        KeyValue(7) = 0
        rowFind = gdtbMain.Rows.Find(KeyValue)

        If rowFind Is Nothing Then
            subMain_Insert_伝票合計_Total(dROW, lngKyaku)
        Else
            subMain_Update_伝票合計_Total(rowFind, dROW)
        End If

        ' 実行時は伝票合計区分まで読み込む

        If gintType = 2 Then
            KeyValue(0) = 1
            KeyValue(1) = lngKyaku
            KeyValue(2) = CInt(dROW("GDATE"))
            KeyValue(3) = CInt(dROW("GTENPO"))
            KeyValue(4) = CInt(dROW("GREGNO"))
            KeyValue(5) = CInt(dROW("GDENP"))
            ' For kind 30, the sub-kind GDKUBN is used as KUBN instead. Different payment
            ' sub-kinds of one slip therefore get separate slip rows.
            If CInt(dROW("GKUBN")) = 30 Then
                KeyValue(6) = CInt(dROW("GDKUBN"))
            Else
                KeyValue(6) = CInt(dROW("GKUBN"))
            End If
            KeyValue(7) = 99999999

            rowFind = gdtbMain.Rows.Find(KeyValue)

            If rowFind Is Nothing Then
                subMain_Insert_伝票合計_Denp(dROW, lngKyaku)
            Else
                subMain_Update_伝票合計_Denp(rowFind, dROW)
            End If

        End If

    End Sub

    Private Sub subMain_Insert_伝票合計_Total(ByVal Row As DataRow, ByVal lngKyaku As Long)

        Dim drow As DataRow
        drow = gdtbMain.NewRow()

        ' Only TYPE, KYAKUCD and the name are set. The other key columns take their DefaultValue
        ' of 0, so the row matches the customer key used by Find.
        drow("TYPE") = 0
        drow("KYAKUCD") = lngKyaku
        drow("KYAKUNM") = CStr(Row("KYAKUNM"))  ' 得意先名称

        subMain_Update_伝票合計_Total(drow, Row)  ' 顧客明細のデータを取得

        gdtbMain.Rows.Add(drow)

        If gintType = 2 Then

        End If

    End Sub
    ''
    Private Sub subMain_Update_伝票合計_Total(ByVal rowFind As DataRow, ByVal ROW As DataRow)

        ' Returns are added, not subtracted, so they lower URI only when UR_MEISAI_HENPIN arrives
        ' negative.
        rowFind("URI") = CDec(rowFind("URI")) + CDec(ROW("UR_MEISAI_URI"))
        rowFind("URI") = CDec(rowFind("URI")) + CDec(ROW("UR_MEISAI_HENPIN"))

        rowFind("NYU") = CDec(rowFind("NYU")) + CDec(ROW("UR_MEISAI_NYUKIN"))
        ' Worked example: ZENZAN 10000, sales 5000, returns -500 and payments 3000 give URI 4500,
        ' NYU 3000 and ZAN 10000 + 4500 - 3000 = 11500. ZENZAN must already hold the balance,
        ' which is why Fnc前残高取得 runs before Fnc伝票合計取得.
        rowFind("ZAN") = CDec(rowFind("ZENZAN")) + CDec(rowFind("URI")) - CDec(rowFind("NYU"))

        rowFind("COUNT") = CInt(rowFind("COUNT")) + 1

    End Sub
    ''
    Private Sub subMain_Insert_伝票合計_Denp(ByVal Row As DataRow, ByVal lngKyaku As Long)

        Dim drow As DataRow
        drow = gdtbMain.NewRow()

        ' Slip row: the same key values as the Find in Sub伝票合計データ_Set, including the kind-30
        ' substitution, so later rows of the same slip update this row.
        drow("TYPE") = 1
        drow("KYAKUCD") = lngKyaku
        drow("SDATE") = CInt(Row("GDATE"))
        drow("TENPO") = CInt(Row("GTENPO"))
        drow("REGNO") = CInt(Row("GREGNO"))
        drow("DENP") = CInt(Row("GDENP"))
        If CInt(Row("GKUBN")) = 30 Then
            drow("KUBN") = CInt(Row("GDKUBN"))
        Else
            drow("KUBN") = CInt(Row("GKUBN"))
        End If


        drow("LINE") = 99999999

        drow("KYAKUNM") = CStr(Row("KYAKUNM"))  ' 得意先名称

        subMain_Update_伝票合計_Denp(drow, Row)

        gdtbMain.Rows.Add(drow)
        If gblnItem = True Then
            If CDec(Row("UR_MEISAI_TAX")) <> 0 Then

                drow = gdtbMain.NewRow()

                drow("TYPE") = 1
                drow("KYAKUCD") = lngKyaku
                drow("SDATE") = CInt(Row("GDATE"))
                drow("TENPO") = CInt(Row("GTENPO"))
                drow("REGNO") = CInt(Row("GREGNO"))
                drow("DENP") = CInt(Row("GDENP"))
                If CInt(Row("GKUBN")) = 30 Then
                    drow("KUBN") = CInt(Row("GDKUBN"))
                Else
                    drow("KUBN") = CInt(Row("GKUBN"))
                End If
                drow("LINE") = 99999998
                drow("KUBNNM") = Fnc区分名称(CInt(Row("GKUBN")), "")
                drow("JANNM") = If(gintReportType = 1, "消費税", "消費税等")

                drow("URKEI") = CDec(Row("UR_MEISAI_TAX"))

                gdtbMain.Rows.Add(drow)

            End If
        End If

    End Sub
    ''
    Private Sub subMain_Update_伝票合計_Denp(ByVal rowFind As DataRow, ByVal ROW As DataRow)

        '　明細計
        Dim str入金NM As String = ""
        ' str入金NM is passed in but not read afterwards. The payment name comes from Fnc入金名称 with
        ' the slip's GDKUBN.
        rowFind("KUBNNM") = Fnc区分名称(CInt(ROW("GKUBN")), str入金NM)
        rowFind("NYUKINNM") = Fnc入金名称(CInt(ROW("GDKUBN")))

        ' URKEI accumulates sales plus returns and NYUKIN accumulates payments for the slip.
        rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_MEISAI_URI"))
        rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_MEISAI_HENPIN"))
        rowFind("NYUKIN") = CDec(rowFind("NYUKIN")) + CDec(ROW("UR_MEISAI_NYUKIN"))
        ' The memos are replaced, not appended, so the last merged row of the slip decides them.
        rowFind("MEMO") = CStr(ROW("UR_MEISAI_BIKOU"))
        rowFind("MEMO1") = CStr(ROW("UR_MEISAI_BIKOU1"))

    End Sub

    ''' <summary>
    ''' 伝票明細データセット処理
    ''' </summary>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    Private Sub Sub伝票明細取得_set(ByVal dROW As DataRow)

        ' Merges one slip line under key TYPE 1 and LINE = UR_URTZM_GYO. KUBN here is GKUBN as
        ' delivered, without the kind-30 substitution used for slip totals.
        Dim keyValue(7) As Object
        Dim lngKyaku As Long
        Dim rowFind As DataRow

        lngKyaku = CLng(dROW("GKAYKU"))

        keyValue(0) = 1
        keyValue(1) = lngKyaku
        keyValue(2) = CInt(dROW("GDATE"))
        keyValue(3) = CInt(dROW("GTENPO"))
        keyValue(4) = CInt(dROW("GREGNO"))
        keyValue(5) = CInt(dROW("GDENP"))
        keyValue(6) = CInt(dROW("GKUBN"))
        keyValue(7) = CInt(dROW("UR_URTZM_GYO"))

        rowFind = gdtbMain.Rows.Find(keyValue)

        If rowFind Is Nothing Then
            subMain_Insert_伝票明細(dROW, lngKyaku)
        Else
            subMain_Update_伝票明細(rowFind, dROW)
        End If
    End Sub
    ''
    Private Sub subMain_Insert_伝票明細(ByVal Row As DataRow, ByVal lngKyaku As Long)

        Dim drow As DataRow
        drow = gdtbMain.NewRow()

        drow("TYPE") = 1
        drow("KYAKUCD") = lngKyaku
        drow("SDATE") = CInt(Row("GDATE"))
        drow("TENPO") = CInt(Row("GTENPO"))
        drow("REGNO") = CInt(Row("GREGNO"))
        drow("DENP") = CInt(Row("GDENP"))
        drow("KUBN") = CInt(Row("GKUBN"))
        drow("LINE") = CInt(Row("UR_URTZM_GYO"))


        subMain_Update_伝票明細(drow, Row)

        gdtbMain.Rows.Add(drow)

    End Sub
    ''
    Private Sub subMain_Update_伝票明細(ByVal rowFind As DataRow, ByVal ROW As DataRow)


        Dim lngjan As Long
        Dim intBumon As Integer
        Dim intTenpo As Integer

        ' A JAN of 0 marks a department-level line. In that case the department code and name fill
        ' JAN and JANNM below.
        lngjan = CLng(ROW("UR_URTZM_JAN"))
        intBumon = CInt(ROW("UR_URTZM_BUMON"))
        intTenpo = CInt(ROW("GTENPO"))

        '   明細項目
        Dim str入金NM As String = ""
        ' Fnc区分名称 clears str入金NM only for kinds 30 to 39. For other kinds it keeps its empty start
        ' value, so NYUKINNM is empty on every line.
        rowFind("KUBNNM") = Fnc区分名称(CInt(ROW("GKUBN")), str入金NM)
        rowFind("NYUKINNM") = str入金NM

        rowFind("KOSU") = CDec(rowFind("KOSU")) + CDec(ROW("UR_URTZM_KOSU"))
        ' Under gintTAXType 0, lines with TAXKUBN 1 take the plain URI, HENPIN and UKINS fields,
        ' while all other lines, and every line under type 1, take the ZEINUKI fields and UKIN.
        If gintTAXType = 0 Then
            '消費税のプリントの計算(07/09/28)
            If CInt(ROW("UR_URTZM_TAXKUBN")) = 1 Then
                rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_URI"))
                rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_HENPIN"))
                rowFind("URKIN") = CDec(rowFind("URKIN")) + CDec(ROW("UR_URTZM_UKINS"))

            Else

                rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_URI_ZEINUKI"))
                rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_HENPIN_ZEINUKI"))
                rowFind("URKIN") = CDec(rowFind("URKIN")) + CDec(ROW("UR_URTZM_UKIN"))
            End If

        Else
            rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_URI_ZEINUKI"))
            rowFind("URKEI") = CDec(rowFind("URKEI")) + CDec(ROW("UR_URTZM_HENPIN_ZEINUKI"))
            rowFind("URKIN") = CDec(rowFind("URKIN")) + CDec(ROW("UR_URTZM_UKIN"))
        End If


        If lngjan = 0 Then
            rowFind("JAN") = CLng(intBumon)
            rowFind("JANNM") = CStr(ROW("BUMONNM"))
        Else
            rowFind("JAN") = lngjan
            rowFind("JANNM") = CStr(ROW("SYOHNNM"))
        End If

        '20150211 
        If gintMultipleTax = 1 Then
            ' Only under multiple-tax mode, the line's tax code and the slip date select a
            ' TaxInfo. Its REC_MARK is stored when found; a code of 0 or no TaxInfo leaves
            ' REC_MARK empty.
            Dim targetDate As Integer
            Dim taxCd As Integer
            Dim TaxInfo As clsTAXMF.TaxInfo

            targetDate = CInt(rowFind("SDATE"))
            taxCd = CInt(ROW("UR_URTZM_TAISYOU_S"))

            If taxCd > 0 Then

                TaxInfo = gobjTaxMF.GetTaxInfo(taxCd, targetDate)

                If Not (TaxInfo Is Nothing) Then
                    rowFind("REC_MARK") = TaxInfo.REC_MARK
                End If
            End If
        End If

        ' Lines with TAXKUBN 1 get "*" after their name, for example a name "ABC" prints as
        ' "ABC*".
        If CInt(ROW("UR_URTZM_TAXKUBN")) = 1 Then
            rowFind("JANNM") = CStr(rowFind("JANNM")) & "*"
        End If

    End Sub
    ''
    ''' <summary>
    ''' 伝票合計消費税データセット処理
    ''' </summary>
    ''' <param name="dROW"></param>
    ''' <remarks></remarks>
    Private Sub Sub伝票合計消費税_Set(ByVal dROW As DataRow)

        Dim Key As Object()
        Dim keyValue(7) As Object
        Dim lngKyaku As Long
        Dim rowFind As DataRow
        Dim rowTaxFind As DataRow

        lngKyaku = CLng(dROW("GKAYKU"))

        ReDim Key(1)

        keyValue(0) = 1
        keyValue(1) = lngKyaku
        keyValue(2) = CInt(dROW("GDATE"))
        keyValue(3) = CInt(dROW("GTENPO"))
        keyValue(4) = CInt(dROW("GREGNO"))
        keyValue(5) = CInt(dROW("GDENP"))
        ' The lookup uses GKUBN unchanged. It therefore finds only slip rows whose KUBN was stored
        ' as GKUBN.
        keyValue(6) = CInt(dROW("GKUBN"))
        keyValue(7) = 99999999
        rowFind = gdtbMain.Rows.Find(keyValue)

        If rowFind Is Nothing Then

        Else

            ' GDATA1 serves as the tax rate in the key. A new customer and rate pair starts at 0
            ' through the column defaults.
            Key(0) = CLng(dROW("GKAYKU"))
            Key(1) = CInt(dROW("GDATA1"))

            rowTaxFind = gdtbTAXData.Rows.Find(Key)
            If rowTaxFind Is Nothing Then
                rowTaxFind = gdtbTAXData.NewRow
                rowTaxFind("KYAKU") = CLng(dROW("GKAYKU"))
                rowTaxFind("TAXRATE") = CInt(dROW("GDATA1"))
                gdtbTAXData.Rows.Add(rowTaxFind)
            End If

            ' Worked example: returns -100, tax 800 and HARAI 50 add 650 to TaxedAmount, and
            ' SONOTA 70 with HARAI 50 add 120 to TAXKIN.
            rowTaxFind("TaxedAmount") = CDec(rowTaxFind("TaxedAmount")) + CDec(dROW("UR_TAX_HENPIN")) + CDec(dROW("UR_TAX_TAX")) - CDec(dROW("UR_TAX_HARAI"))

            rowTaxFind("TAXKIN") = CDec(rowTaxFind("TAXKIN")) + CDec(dROW("UR_TAX_SONOTA")) + CDec(dROW("UR_TAX_HARAI"))


        End If

    End Sub

    ''
    ''' <summary>
    ''' 区分名称取得
    ''' </summary>
    ''' <param name="intKUBN"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Fnc区分名称(ByVal intKUBN As Integer, ByRef str入金NM As String) As String

        ' Maps 1 to 売上, 2 to 返品 and 30 to 39 to 入金. Any other kind returns an empty string. The
        ' ByRef name is cleared only in the 入金 case.
        Dim str区分NM As String = ""
        Select Case intKUBN

            Case 1
                str区分NM = "売上"
            Case 2
                str区分NM = "返品"
            Case 30, 31, 32, 33, 34, 35, 36, 37, 38, 39

                str区分NM = "入金"
                str入金NM = ""

        End Select

        Fnc区分名称 = str区分NM

    End Function

    Private Function Fnc入金名称(ByVal intDKUBN As Integer) As String

        ' Looks up main 2 with the sub-kind as sub code. The result of fncSname_Check is not
        ' tested, so the name is whatever mstrSname_Name holds afterwards.
        Dim str入金NM As String = ""

        With gobjSname
            .mintKaisya = gintIni会社
            .mintMain = 2
            .mlngSub = intDKUBN

            .fncSname_Check()

            str入金NM = .mstrSname_Name

        End With

        Fnc入金名称 = str入金NM

    End Function


    '-------------------------------------------------------------------------------
    '　処理概要　：　問合せ
    '  引　　数　：　無し
    '-------------------------------------------------------------------------------
    Private Sub sub問合せ実行処理()

        ' Runs the extraction in a fixed order. It clears the tables, replaces the work rows,
        ' loads balances, slip totals, slip taxes and, when printing lines, slip lines. A failed
        ' or cancelled step calls subErr_Syori and skips the rest. After that it drops empty
        ' customers, sorts, adds per-slip tax rows, builds gdtbTotal and appends a closing row.
        ' After an error gdtbMain is empty, so the remaining steps end with a count of 0.
        Dim ii As Integer

        Dim Drow As DataRow

        Dim sortItems As String
        ' Customer first, then TYPE, so each customer's TYPE 0 row comes before its slip rows.
        ' Within a slip, LINE puts lines first, then 99999998 (tax), then 99999999 (total).
        sortItems = " KYAKUCD,TYPE,SDATE,TENPO,REGNO,DENP,KUBN,LINE  "

        With gFrmプリント範囲

            ' 件数表示
            With gobjCommDB
                ' Message 37 goes to the function panel while the steps run.
                If .FncGET_MSG(37, 37) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' The progress bar spans 0 to 9, and each completed step advances position 1.
            .CntFP.mcntFPintPbar(0) = 9
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            gdtbMain.Clear()             ' メインデータテーブル初期化
            gdtbTAXData.Clear() ' 消費税用データーセットクリア
            gdtbMainBack.Clear() ' バックアップデータテーブルのクリア
            '得意先売掛の作成

            ' 2018/05/23 トランザクション処理を追加---------------------------------------------------->>>>
            gFrm買掛売掛明細.mtrnOracle = ModH0910MTA_Main.mcnnMate.BeginTransaction()
            '-------------------------------------------------------------------------------------------<<<<

            gFrm買掛売掛明細.gintIni会社 = gintIni会社
            ' The delete receives this store and terminal, the same values FncKAURKAN_Set writes
            ' into each work row. Only its success commits the transaction begun just above.
            If gFrm買掛売掛明細.FncKAURkan_Delete(gintIni店舗, gintIni端末) Then

                gFrm買掛売掛明細.mtrnOracle.Commit()

                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' FncKAURKAN_Set reconnects and opens its own transaction for the inserts, so it
                ' runs after the delete's commit.
                If FncKAURKAN_Set() Then

                    .CntFP.mcntFPintPbar(1) = 3
                    .CntFP.cntsubFP_Disp(6)
                    .CntFP.Refresh()

                    ' Each extraction step returns False when its gFrm買掛売掛明細 dialog was cancelled.
                    If Fnc前残高取得() Then


                        .CntFP.mcntFPintPbar(1) = 4
                        .CntFP.cntsubFP_Disp(6)
                        .CntFP.Refresh()

                        If Fnc伝票合計取得() Then


                            .CntFP.mcntFPintPbar(1) = 5
                            .CntFP.cntsubFP_Disp(6)
                            .CntFP.Refresh()

                            If Fnc伝票合計消費税取得() Then

                                ' Slip lines are fetched only when 明細プリント (chk2_1) was ticked.
                                If gblnItem Then
                                    .CntFP.mcntFPintPbar(1) = 6
                                    .CntFP.cntsubFP_Disp(6)
                                    .CntFP.Refresh()

                                    If Fnc伝票明細取得() Then
                                    Else
                                        subErr_Syori()
                                    End If

                                End If
                            Else
                                subErr_Syori()
                            End If
                        Else
                            subErr_Syori()
                        End If
                    Else
                        subErr_Syori()
                    End If
                Else
                    subErr_Syori()
                End If
            Else
                subErr_Syori()
            End If

            .CntFP.mcntFPintPbar(1) = 7
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()


            ' Unless 全て was chosen, a customer with zero balance, payments, sales and remainder,
            ' and no slip totals, is removed.
            If gblnPrintAll = False Then
                ' ブレークデータ無し時は、削除（合計欄＝0）
                For ii = gdtbMain.Rows.Count - 1 To 0 Step -1
                    ' The loop walks backwards, so removing a row does not shift rows not yet
                    ' visited.
                    Drow = gdtbMain.Rows(ii)
                    If CInt(Drow("TYPE")) = 0 Then
                        If CDec(Drow("ZENZAN")) = 0 AndAlso  '前残
                           CDec(Drow("NYU")) = 0 AndAlso      '入金
                           CDec(Drow("URI")) = 0 AndAlso      '売上
                           CDec(Drow("ZAN")) = 0 AndAlso
                           CInt(Drow("COUNT")) = 0 Then  ' 対象データが無い場合には削除

                            gdtbMain.Rows.Remove(Drow)

                        End If
                    End If
                Next
            End If


            ' データセットを並び替える（充当をして行き先順には整列されていない為、ここで整列する）
            Dim dv As DataView
            ' Rows are copied in sort order into dt, a clone of gdtbMain with the same key. Tax
            ' rows can then be added without disturbing the view being read.
            dv = gdtbMain.DefaultView()

            Dim dt As DataTable
            dt = gdtbMain.Clone

            dv.Sort = sortItems

            Dim strKey As String = ""
            Dim strKey1 As String = ""
            Dim wrow As DataRowView
            wrow = Nothing
            Dim decTAX As Decimal = 0

            ' TaxTable is a one-row scratch table. It turns a copied slip line into a tax row
            ' before that row is imported into dt.
            Dim TaxTable As DataTable = gdtbMain.Clone
            '売上・返品を対象に外消費税を表示する　2018/06/12
            For ii = 0 To dv.Count - 1
                wrow = dv.Item(ii)

                ' Tax rows are generated only in detail mode with lines printed, under gintTAXType
                ' 1, and for sales or return slips (KUBN 1 or 2) on TYPE 1 rows.
                If (gblnItem And gintType = 2 And gintTAXType = 1 AndAlso CInt(wrow("TYPE")) = 1) And (CInt(wrow("KUBN")) = 1 Or CInt(wrow("KUBN")) = 2) Then
                    ' The slip key joins date, store, slip number and kind. For example, TENPO 12,
                    ' DENP 345 and KUBN 1 give "...T00012D00000345K001".
                    strKey = String.Format("S{0:D8}T{1:D5}D{2:D8}K{3:D3}", CInt(wrow("SDATE")), CInt(wrow("TENPO")), CInt(wrow("DENP")), CInt(wrow("KUBN")))
                    ' A new key means the first row of a new slip in sort order. GetTax runs once
                    ' per slip, and the following rows of the slip share strKey1.
                    If strKey1 <> strKey Then
                        If GetTax(wrow, decTAX) Then
                            '伝票1行目のコピー
                            TaxTable.Clear()
                            TaxTable.ImportRow(wrow.Row)
                            TaxTable.Rows(0).Item("URKEI") = decTAX
                            TaxTable.Rows(0).Item("LINE") = 99999998
                            TaxTable.Rows(0).Item("JANNM") = "消費税"
                            TaxTable.Rows(0).Item("KOSU") = 0
                            TaxTable.Rows(0).Item("URKIN") = 0
                            ' データテーブルへ追加
                            dt.ImportRow(TaxTable.Rows(0))
                        Else
                            ' If any slip's tax cannot be read, the run stops here with
                            ' mdecRec_Cnt -1. gdtbMain is left as it was before sorting, and
                            ' gFrmプリント範囲_Out shows no result screen.
                            gobjCommDB.psbログ出力ERR(gstrPGMID, "消費税の取得に失敗しました" & " " & strKey, Nothing)
                            MessageBox.Show("消費税の取得に失敗しました")
                            mdecRec_Cnt = -1
                            Exit Sub
                        End If
                    End If
                    strKey1 = strKey
                End If
                ' Every row is imported, whether or not it qualified for a tax row.
                dt.ImportRow(wrow.Row)
            Next


            ' dt is re-sorted so the imported tax rows fall into place. Its rows are then copied
            ' back into gdtbMain in that order.
            dv = dt.DefaultView()
            dv.Sort = sortItems

            gdtbMain.Clear()

            For Each rowView As DataRowView In dv
                gdtbMain.ImportRow(rowView.Row)
            Next


            .CntFP.mcntFPintPbar(1) = 8
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            ' gdtbTotal is built before the closing row below is added, so that row never appears
            ' in the customer grid.
            Call subgdtbMain_To_gdtbTotal()

            '-------------------------------------
            .CntFP.mcntFPintPbar(1) = 9
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()


            ' ヒット件数表示
            mdecRec_Cnt = gdtbMain.Rows.Count

            ' sub計のひな型
            Drow = gdtbMain.NewRow()
            ' The count was taken before this row is added, so mdecRec_Cnt excludes it. KYAKUCD
            ' 9999999999999 sorts after any customer code up to 13 digits.
            Drow("TYPE") = 0
            Drow("KYAKUCD") = 9999999999999
            Drow("SDATE") = 0
            Drow("TENPO") = 0
            Drow("REGNO") = 0
            Drow("DENP") = 0
            Drow("KUBN") = 0
            Drow("LINE") = 0

            gdtbMain.Rows.Add(Drow)

            ' ヒット件数判定
            If mdecRec_Cnt = 0 Then
                ' With no rows, message 15 is shown. Focus returns to the store field, or to the
                ' date field when the store field is disabled.
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                If .txt店舗From.Enabled Then
                    ' 対象店舗レコードが０件の時
                    .txt店舗From.Focus()
                Else
                    ' 店舗がない場合は日付へフォーカスを移す
                    .txt日付From.Focus()
                End If

                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Reads the tax amount of one slip from URTZT, matched by company, date, store, slip number
    ''' and kind, with DKUBN 0 and DELDATE 0. It returns True only when a row was read. A missing
    ''' row or a database error returns False, and the error case also logs the SQL text.
    ''' </summary>
    Private Function GetTax(ByVal Drv As DataRowView, ByRef decTax As Decimal) As Boolean


        Dim strSQL As String = ""
        Dim intI As Integer = 0
        Dim dr As OracleDataReader = Nothing
        Dim cmd As New OracleCommand
        Dim blnFind As Boolean = False

        decTax = 0

        ' NVL turns a null DATA10 into 0, so a found slip with no tax value still returns True
        ' with 0.
        strSQL = strSQL & "select nvl(DATA10, 0) as TAX from URTZT"
        strSQL = strSQL & " where KAISYA  = :KAISYA"
        strSQL = strSQL & "   and S_DATE = :S_DATE"
        strSQL = strSQL & "   and TENPO = :TENPO"
        strSQL = strSQL & "   and DENP = :DENP"
        strSQL = strSQL & "   and KUBN = :KUBN"
        strSQL = strSQL & "   and DKUBN = 0 "
        strSQL = strSQL & "   and DELDATE = 0 "

        Try
            With cmd
                .CommandText = strSQL
                .Connection = gobjCommDB.mcnnMate ' cn
                ' BindByName makes the parameters match by name rather than by order.
                .BindByName = True
                .Parameters.Add("KAISYA", OracleDbType.Int32).Value = gintIni会社
                .Parameters.Add("S_DATE", OracleDbType.Int32).Value = Drv("SDATE")
                .Parameters.Add("TENPO", OracleDbType.Int32).Value = Drv("TENPO")
                .Parameters.Add("DENP", OracleDbType.Int32).Value = Drv("DENP")
                .Parameters.Add("KUBN", OracleDbType.Int32).Value = Drv("KUBN")
            End With

            dr = cmd.ExecuteReader()

            ' Only the first matching row is used, if several match.
            If dr.Read() Then
                decTax = CType(dr.Item(0), Decimal)
                blnFind = True
            Else
                blnFind = False
            End If
        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
        End Try

        ' Closed on both success and failure, and the command released. dr stays Nothing when
        ' ExecuteReader was not reached.
        If dr IsNot Nothing Then
            dr.Close()

        End If
        cmd.Dispose()

        Return blnFind

    End Function

    ''' <summary>
    ''' Copies each TYPE 0 row of gdtbMain into gdtbTotal. Rows are added in gdtbMain's sorted
    ''' order, so the grid lists customers by code.
    ''' </summary>
    Private Sub subgdtbMain_To_gdtbTotal()
        gdtbTotal.Clear()

        Dim wrowMain As DataRow
        Dim wrowTotal As DataRow
        For ii As Integer = 0 To gdtbMain.Rows.Count - 1
            wrowMain = gdtbMain.Rows(ii)
            If CInt(wrowMain("TYPE")) = 0 Then
                wrowTotal = gdtbTotal.NewRow
                wrowTotal("KYAKUCD") = CLng(wrowMain("KYAKUCD"))
                wrowTotal("KYAKUNM") = CStr(wrowMain("KYAKUNM"))
                wrowTotal("ZENZAN") = CDec(wrowMain("ZENZAN"))
                wrowTotal("NYU") = CDec(wrowMain("NYU"))
                ' The carried-over amount is the previous balance minus payments. For example,
                ' 10000 - 3000 = 7000, and with sales 4500 the remainder ZAN is 7000 + 4500 =
                ' 11500.
                wrowTotal("KURI") = CDec(wrowMain("ZENZAN")) - CDec(wrowMain("NYU"))
                wrowTotal("URI") = CDec(wrowMain("URI"))
                wrowTotal("ZAN") = CDec(wrowMain("ZAN"))
                wrowTotal("SEIKYSEQ") = CDec(wrowMain("SEIKYSEQ"))
                gdtbTotal.Rows.Add(wrowTotal)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 前残高取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Fnc前残高取得() As Boolean

        ' Asks gFrm買掛売掛明細 for opening balances and merges them into the customer rows. subPara_new
        ' starts from a fresh parameter set, then the common store condition and the fields to
        ' fetch are set before ShowDialog runs the query. Cancel returns False.
        Dim blnNext As Boolean = True

        With gFrm買掛売掛明細

            ' パラメータナンバー
            .subPara_new()

            .gintDataTableNo = 1         ' データセット[1]へ出力
            .gintBaraType = C_基本
            .gblnFrmDisp = False         ' <<Frm買掛売掛明細に請求書範囲画面を表示しない

            ' Slot 5 carries an index hint naming URTZT_idx_1, which is passed as text into the
            ' generated query.
            .gParaヒント(5).strHinto = " /*+INDEX(URTZT_idx_1)*/ "      ' ヒント句

            ' 共通項目条件作成
            Call sub買掛売掛明細_共通項目作成()

            .gintURSyoriTenpo = gintSyoiTenpo      ' 2010/07/01

            ' グループバイ
            .gPara基本(4).intGroup = 0

            ' 集計欄設定
            .gPara取得(51).blnGetFlag = True
            ' The selected parameter slots and their values are fixed by gFrm買掛売掛明細. This method
            ' only switches them on.
            .gPara取得(51).intTotal41 = 1      ' C_集計_仕入 = 1 仕入金額 + 返品金額

            .gPara取得(52).blnGetFlag = True
            .gPara取得(52).intTotal41 = 1      ' C_集計_売上   売上金額 + 返品金額

            ' 消費税計算対応
            .gPara取得(41).blnGetFlag = True

            ' 単品前残
            .gPara明細(1).blnGetFlag = True


            ' The dialog fills gudtOutTable_1, because gintDataTableNo is 1. The merge below reads
            ' that table.
            .ShowDialog()

            If .gblnCancel = False Then

                ' 前残の移送
                Sub前残取得処理_1()

            Else
                blnNext = False
            End If

        End With

        Return blnNext

    End Function

    ''' <summary>
    ''' 前残取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sub前残取得処理_1()


        ' Merges every row of gudtOutTable_1 through Sub前残データ_Set. An empty table adds nothing.
        Dim i As Integer
        Dim dmax As Integer

        dmax = gFrm買掛売掛明細.gudtOutTable_1.Rows.Count


        Dim drow As DataRow

        With gFrm買掛売掛明細
            If dmax <> 0 Then

                For i = 0 To dmax - 1

                    drow = .gudtOutTable_1.Rows(i)


                    ' データ設定処理
                    Sub前残データ_Set(drow)

                Next

            End If

        End With

    End Sub

    ''' <summary>
    ''' 伝票合計取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Fnc伝票合計取得() As Boolean


        ' Asks gFrm買掛売掛明細 for slip totals. In list mode (gintType 1) it groups by a single key. In
        ' detail mode it groups by seven keys, so each slip and sub-kind comes back as its own
        ' row.
        Dim blnNext As Boolean = True

        With gFrm買掛売掛明細

            ' パラメータナンバー
            .subPara_new()

            .gintDataTableNo = 1    ' データセット[1]へ出力
            .gintBaraType = C_基本
            ' Unlike the balance step, this step's dialog is shown.
            .gblnFrmDisp = True
            .gParaヒント(5).strHinto = " /*+INDEX(URTZT_idx_1)*/ " ' ヒント句

            ' 共通項目条件作成
            Call sub買掛売掛明細_共通項目作成()

            .gintURSyoriTenpo = gintSyoiTenpo      ' 更新処理対象店舗モード ２０１０／０７／０１

            ' 消費税計算対応
            If gintTAXType = 1 Then

            End If

            ' Group Condition
            If gintType = 1 Then
                .gPara基本(4).intGroup = 0
            Else
                ' Group positions 0 to 6. They correspond to the fields the slip-key code reads
                ' back: GKAYKU, GDATE, GTENPO, GREGNO, GDENP, GKUBN and GDKUBN.
                .gPara基本(1).intGroup = 0
                .gPara基本(4).intGroup = 1
                .gPara基本(2).intGroup = 2
                .gPara基本(9).intGroup = 3
                .gPara基本(6).intGroup = 4   ' 追加 ( v10.31.1 )
                .gPara基本(5).intGroup = 5
                .gPara基本(8).intGroup = 6   ' 追加  v10.31.1
            End If


            ' 消費税計算対応
            .gPara取得(53).blnGetFlag = True
            .gPara明細(3).blnGetFlag = True
            .gPara明細(7).blnGetFlag = True
            .gPara明細(8).blnGetFlag = True
            .gPara明細(16).blnGetFlag = True
            .gPara明細(17).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .ShowDialog()

            If .gblnCancel = False Then
                'データ取得処理
                sub伝票合計取得処理_1()
            Else
                blnNext = False
            End If

        End With

        Return blnNext

    End Function

    Private Sub sub伝票合計取得処理_1()

        Dim i As Integer
        Dim dmax As Integer


        ' In list mode every row is merged. In detail mode under gintTAXType 0, rows with GDKUBN 0
        ' are skipped, and only the others reach Sub伝票合計データ_Set.
        dmax = gFrm買掛売掛明細.gudtOutTable_1.Rows.Count


        Dim drow As DataRow

        With gFrm買掛売掛明細
            If dmax <> 0 Then

                For i = 0 To dmax - 1

                    drow = .gudtOutTable_1.Rows(i)

                    Select Case gintType

                        Case 1

                            ' データ設定処理
                            Sub伝票合計データ_Set(drow)

                        Case 2

                            If gintTAXType = 0 AndAlso CInt(drow("GDKUBN")) = 0 Then
                            Else
                                ' データ設定処理
                                Sub伝票合計データ_Set(drow)

                            End If


                    End Select

                Next

            End If

        End With

    End Sub

    ''' <summary>
    ''' 伝票明細取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Fnc伝票明細取得() As Boolean

        ' Asks for slip lines grouped down to line number (position 6). The hint for slot 4 set
        ' here is replaced by the one sub買掛売掛明細_共通項目作成 writes afterwards.
        Dim blnNext As Boolean = True

        With gFrm買掛売掛明細

            ' パラメータナンバー
            .subPara_new()

            .gintDataTableNo = 1         ' データセット[1]へ出力
            .gintBaraType = C_基本
            .gblnFrmDisp = True

            .gParaヒント(4).strHinto = " /*+INDEX(URTZM_idx_1)*/ "      ' ヒント句

            ' 共通項目条件作成
            Call sub買掛売掛明細_共通項目作成()

            .gintURSyoriTenpo = gintSyoiTenpo      ' 更新処理対象店舗モード ２０１０／０７／０１

            ' グループバイ
            .gPara基本(1).intGroup = 0
            .gPara基本(4).intGroup = 1
            .gPara基本(2).intGroup = 2
            .gPara基本(9).intGroup = 3
            .gPara基本(6).intGroup = 4   ' 追加 ( v10.31.1 )
            .gPara基本(5).intGroup = 5
            .gPara基本(10).intGroup = 6
            .gPara取得(54).blnGetFlag = True

            ' 消費税計算対応
            .gPara明細(3).blnGetFlag = True
            .gPara明細(7).blnGetFlag = True
            .gPara明細(9).blnGetFlag = True
            .gPara明細(10).blnGetFlag = True
            .gPara明細(11).blnGetFlag = True
            .gPara明細(12).blnGetFlag = True


            ' 単品前残
            .gPara明細(18).blnGetFlag = True
            .gPara明細(21).blnGetFlag = True
            .gPara明細(22).blnGetFlag = True
            .gPara明細(23).blnGetFlag = True
            .gPara明細(24).blnGetFlag = True
            .gPara明細(26).blnGetFlag = True

            .ShowDialog()


            If .gblnCancel = False Then
                ' The 1 here is replaced later by the final row count in sub問合せ実行処理.
                mdecRec_Cnt = 1
                'データ取得処理
                sub伝票明細取得_1()
            Else
                blnNext = False
            End If

        End With
        Return blnNext

    End Function

    Private Sub sub伝票明細取得_1()

        Dim i As Integer
        Dim dmax As Integer


        ' Merges every returned line through Sub伝票明細取得_set.
        dmax = gFrm買掛売掛明細.gudtOutTable_1.Rows.Count

        Dim drow As DataRow

        With gFrm買掛売掛明細
            If dmax <> 0 Then

                For i = 0 To dmax - 1

                    drow = .gudtOutTable_1.Rows(i)

                    ' データ設定処理(明細）
                    Sub伝票明細取得_set(drow)

                Next

            End If

        End With

    End Sub


    ''' <summary>
    ''' 伝票合計消費税取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Fnc伝票合計消費税取得() As Boolean


        ' Runs only under multiple-tax mode; otherwise it returns True without any query. It adds
        ' an eighth group, GDATA1, restricted to 0 to 99, so each slip comes back once per tax
        ' rate.
        Dim blnNext As Boolean = True

        If gintMultipleTax = 1 Then
            With gFrm買掛売掛明細

                ' パラメータナンバー
                .subPara_new()

                .gintDataTableNo = 1         ' データセット[1]へ出力
                .gintBaraType = C_基本
                .gblnFrmDisp = True
                .gParaヒント(5).strHinto = " /*+INDEX(URTZT_idx_1)*/ "      ' ヒント句

                ' 共通項目条件作成
                Call sub買掛売掛明細_共通項目作成()

                .gintURSyoriTenpo = gintSyoiTenpo      ' 更新処理対象店舗モード ２０１０／０７／０１

                .gPara基本(1).intGroup = 0
                .gPara基本(4).intGroup = 1
                .gPara基本(2).intGroup = 2
                .gPara基本(9).intGroup = 3
                .gPara基本(6).intGroup = 4   ' 追加 ( v10.31.1 )
                .gPara基本(5).intGroup = 5
                .gPara基本(8).intGroup = 6   ' 追加  v10.31.1
                ' The GDATA1 restriction to 0 to 99 keeps the rate value within the range used as
                ' a key in gdtbTAXData.
                .gPara基本(15).intGroup = 7
                .gPara基本(15).blnWhereFlag = True
                .gPara基本(15).lngFrom = 0
                .gPara基本(15).lngTo = 99

                .gPara取得(59).blnGetFlag = True


                .gPara明細(3).blnGetFlag = True
                .gPara明細(4).blnGetFlag = True
                .gPara明細(5).blnGetFlag = True
                .gPara明細(6).blnGetFlag = True

                .ShowDialog()

                If .gblnCancel = False Then

                    sub伝票合計消費税()
                Else
                    blnNext = False
                End If

            End With
        End If

        Return blnNext

    End Function

    Private Sub sub伝票合計消費税()

        Dim i As Integer
        Dim dmax As Integer

        ' Merges every returned tax row through Sub伝票合計消費税_Set.
        dmax = gFrm買掛売掛明細.gudtOutTable_1.Rows.Count

        Dim drow As DataRow

        With gFrm買掛売掛明細
            If dmax <> 0 Then

                For i = 0 To dmax - 1

                    drow = .gudtOutTable_1.Rows(i)

                    ' データ設定処理
                    Sub伝票合計消費税_Set(drow)

                Next

            End If

        End With

    End Sub

    ''' <summary>
    ''' エラー処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subErr_Syori()

        ' The message asks the user to stop. gdtbMain is cleared and the progress and message
        ' areas are reset. The caller's remaining steps then see an empty table.
        MsgBox("エラーが発生しましたので、処理を中止してください。")
        gdtbMain.Clear()

        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

        End With

    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要　：　プリント範囲初期表示処理
    '  引　　数　：　無し
    '  機能説明　：　プリント範囲画面を初期表示する
    '------------------------------------------------------------------------------

    Sub gFrmプリント範囲_ShownGo()

        ' Handler for the range form's first display. It sets the store fields by store mode,
        ' places the transfer-store label and name around its text box, and hides or prepares the
        ' register group by report type.
        With gFrmプリント範囲

            ' The register field starts at 0. Under gintReportType other than 1, it is overwritten
            ' below with the own store.
            .txtレジFrom.Text = 0

            ' 初期値の設定
            ' v7.44 店舗(From・To)のEnable変更          

            Select Case gintSyoiTenpo

                ' Mode 0: the store range cannot be edited. Fnc実行条件チェック still reads both fields as
                ' they stand.
                Case 0 ' 全体データモード

                    .txt店舗From.Enabled = False
                    .cbo店舗From.Enabled = False
                    .txt店舗To.Enabled = False
                    .cbo店舗To.Enabled = False

                ' Mode 1: the store is fixed to the configured store, with the To side hidden.
                ' Fnc実行条件チェック uses From for both ends.
                Case 1 ' 個別店データモード

                    .txt店舗From.Text = Format(gintIni店舗, "0")
                    .txt店舗To.Text = Format(gintIni店舗, "0")
                    .txt店舗From.Enabled = False
                    .cbo店舗From.Enabled = False

                    .lbl店舗から.Visible = False
                    .txt店舗To.Visible = False
                    .cbo店舗To.Visible = False
                    .lbl店舗NmTo.Visible = False

                ' Mode 2: both ends are editable, and the check reads From and To.
                Case 2 ' 全体データモード

                    .txt店舗From.Enabled = True
                    .txt店舗To.Enabled = True

                    .cbo店舗From.Visible = True
                    .cbo店舗To.Visible = True

                ' Mode 3: From is editable and starts at the configured store, and To is hidden.
                ' Fnc実行条件チェック uses From for both ends and also makes it the own store.
                Case 3 ' Par Line

                    .txt店舗From.Text = Format(gintIni店舗, "0")
                    .txt店舗To.Text = Format(gintIni店舗, "0")

                    .txt店舗From.Enabled = True

                    .cbo店舗From.Visible = True
                    .lbl店舗から.Visible = False
                    .lbl店舗NmTo.Visible = False
                    .txt店舗To.Visible = False
                    .cbo店舗To.Visible = False

                    .txt店舗From.SelectAll()

            End Select

            '***************************************************************
            '伝票・日付に対する店舗
            '***************************************************************
            .lbl店舗１.Left = .txt店舗１From.Left
            ' The label sits 30 units above the transfer-store box, and the name 25 units below
            ' its top.
            .lbl店舗１.Top = .txt店舗１From.Top - 30

            .lbl店舗１NmFrom.Top = .txt店舗１From.Top + 25

            .txt店舗１From.Text = Format(gintIni店舗, "0")
            .lbl店舗１NmFrom.Text = gFnc店舗名称取得(gintIni店舗)

            ' Report type 1 hides the register group entirely. Other types keep the register label
            ' hidden, send the group back, and let the register field use the store list
            ' (gdtbRegmf = gdtbTenpo).
            If gintReportType = 1 Then
                .gbox_chk_3.Visible = False
                .lblレジ.Visible = False
                .txtレジFrom.Visible = False
                .lblレジNmFrom.Visible = False
                .cboレジFrom.Visible = False
            Else
                .gbox_chk_3.SendToBack()
                .lblレジ.Visible = False
                .txtレジFrom.Text = Format(gintIni店舗, "0")
                .lblレジNmFrom.Text = gFnc店舗名称取得(gintIni店舗)
                .gdtbRegmf = .gdtbTenpo
            End If

        End With

    End Sub

    Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        ' No item has entry logic yet. Item 27 is listed with an empty branch.
        Select Case e

            Case C_店舗1


        End Select

    End Sub

    ''
    Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' The range form may already be released when a late focus-loss event arrives. The handler
        ' then does nothing.
        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If
        With gFrmプリント範囲

            'キャンセルの場合は処理しない。
            If .mblnChk_Cancel = False Then

                Select Case e

                    ' Leaving the date or transfer-store item recomputes the closing-day dates
                    ' through Sub締日処理.
                    Case C_日付, C_店舗1

                        Call Sub締日処理()

                    ' Leaving the base month sets the date range of that month again.
                    Case C_年月

                        Call Sub日付設定処理()

                End Select
            End If

            ' The cancel flag is cleared after every loss of focus, so it suppresses at most one
            ' event.
            .mblnChk_Cancel = False
        End With
    End Sub
    ''
    Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

    End Sub

    ''' <summary>
    ''' Reacts to the processing-item radios. Choosing the list (rbn1_1) unticks and locks 明細プリント,
    ''' so list mode never requests slip lines; it also hides the PDF group. Choosing the invoice
    ''' (case 2) shows that group.
    ''' </summary>
    Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        '************************************************
        'プリント条件の切り替えを行う。
        '************************************************

        If mblnFrmChg_Cancel = True Then Exit Sub

        With gFrmプリント範囲

            Select Case e

                Case 1

                    ' 日付　表示
                    If .rbn1_1.Checked Then
                        .chk2_1.Checked = False
                        .chk2_1.Enabled = False
                    Else
                        .chk2_1.Enabled = True
                    End If

                    'V8.00.1 プリント条件
                    .gbox_rbn_3.Visible = False

                Case 2

                    'V8.00.1 プリント条件
                    .gbox_rbn_3.Visible = True

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub
    ''
    Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        '************************************************
        'プリント条件の切り替えを行う。
        '************************************************

        If mblnFrmChg_Cancel = True Then Exit Sub

        ' No radio in this group has logic here. Its state is read directly in Fnc実行条件チェック through
        ' rbn2_2.
        With gFrmプリント範囲

            Select Case e

                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub

    Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        ' No radio in this group has logic here.
        If mblnFrmChg_Cancel = True Then Exit Sub


        Select Case e


            Case 4

            Case 5

            Case 1

            Case 2

            Case 3

        End Select

    End Sub


    ''' <summary>
    ''' Only box 1 has logic here. The other cases return without changes.
    ''' </summary>
    Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)


        If mblnFrmChg_Cancel = True Then Exit Sub


        Select Case e

            Case 4

            Case 5

            Case 1

                With gFrmプリント範囲

                    ' Unticked, the customer range is fixed to the widest values, 0 to
                    ' 9999999999999, and locked. Ticked, both ends unlock and focus moves to From.
                    If .chk1_1.Checked = False Then
                        .txt得意先From.Text = "0"
                        .txt得意先From.Enabled = False
                        .txt得意先To.Text = "9999999999999"
                        .txt得意先To.Enabled = False
                    Else
                        .txt得意先From.Enabled = True
                        .txt得意先To.Enabled = True
                        .txt得意先From.Focus()
                    End If

                End With


            Case 2

            Case 3

        End Select

    End Sub

    Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)


        ' No box in this group has logic here. Its state is read in Fnc実行条件チェック through chk2_1.
        If mblnFrmChg_Cancel = True Then Exit Sub


        Select Case e

            Case 4

            Case 5

            Case 1

            Case 2

            Case 3

        End Select

    End Sub

    ''' <summary>
    ''' Boxes 1 and 2 of the third group act as a pair, and ticking or clearing one sets the other
    ''' to the opposite state. Box 1 also shows or hides the register fields.
    ''' </summary>
    Sub gFrmプリント範囲_Chk3Chg(ByVal e As Integer)

        If mblnFrmChg_Cancel = True Then Exit Sub

        With gFrmプリント範囲

            Select Case e

                Case 1

                    If .chk3_1.Checked Then
                        .chk3_2.Checked = False
                        .txtレジFrom.Visible = True
                        .cboレジFrom.Visible = True
                        .lblレジNmFrom.Visible = True
                    Else
                        .chk3_2.Checked = True
                        .txtレジFrom.Visible = False
                        .cboレジFrom.Visible = False
                        .lblレジNmFrom.Visible = False
                    End If

                    .chk1_2.Refresh()

                Case 2

                    If .chk3_2.Checked Then
                        .chk3_1.Checked = False
                    Else
                        .chk3_1.Checked = True
                    End If

                    .chk1_1.Refresh()

                Case 3


                Case 4


                Case 5


            End Select
        End With

    End Sub


    '--------------------------------------------------------------------------------
    Private Sub Sub日付設定処理()
        ' Runs when the base month loses focus. With closing day 0 it mirrors the month into 年月To
        ' and lets the range form derive the start and end dates from the month. Otherwise it sets
        ' only the end date from the closing day and hides the start date.
        Dim intDD As Integer
        Dim intYM As Integer

        With gFrmプリント範囲

            intYM = Replace(.txt年月From.Text, "/", "")
            intDD = Val(.txtレポートFrom.Text)
            If intDD = 0 Then
                .txt年月To.Text = .txt年月From.Text
                .txt日付From.Visible = True
                .cbo日付From.Visible = True
                gobj日付管理.mint週開始 = gintIni週開始曜日
                gobj日付管理.mint期首 = gint期首
                gobj日付管理.mint締日 = gint締日
                ' gobj日付管理 receives the week start, period start and closing day before the range
                ' form's month-to-date conversions run.
                .subSYyyyMm_To_SDate()
                .subEYyyyMm_To_EDate()
            Else
                Call subTxT日付To_Set(intDD)
                .txt日付From.Visible = False
                .cbo日付From.Visible = False
            End If
        End With

    End Sub

    Private Sub subTxT日付To_Set(ByVal intDD As Integer)

        ' Sets 日付To from the base month and a closing day. 99 gives the last day of the month; any
        ' other value gives that day. Format inserts slashes into the eight-digit number, for
        ' example YYYYMM*100 + 15 becomes "YYYY/MM/15".
        Dim intYM As Integer
        Dim intDLast As Integer
        Dim dateYm As Date


        ' 終了日付へコピー
        intYM = Replace(gFrmプリント範囲.txt年月From.Text, "/", "")
        ' The first of the base month is built as text and converted to Date, so that DaysInMonth
        ' gets the right year and month, including leap years.
        dateYm = Format(intYM * 100 + 1, "0000/00/00")
        intDLast = Date.DaysInMonth(dateYm.Year, dateYm.Month)
        With gFrmプリント範囲
            If intDD = 99 Then
                .txt日付To.Text = Format(intYM * 100 + intDLast, "0000/00/00")
            Else
                .txt日付To.Text = Format(intYM * 100 + intDD, "0000/00/00")
            End If
        End With
    End Sub

    Private Sub Sub締日処理()

        ' Recomputes the end date from the closing day. 0 shows the free date range. Days 1 to 27
        ' give that day of the base month. 28 and above are rewritten as 99, and gobj日付管理 supplies
        ' the month-end date.
        Dim intDD As Integer
        Dim intYM As Integer
        Dim intDLast As Integer

        With gFrmプリント範囲
            intYM = Val(Replace(.txt年月From.Text, "/", ""))
            intDD = Val(.txtレポートFrom.Text)
            intDLast = 0
            If intDD = 0 Then
                .txt日付From.Visible = True
                .cbo日付From.Visible = True
                .txt日付To.Visible = True
            Else
                .txt日付From.Visible = False
                .cbo日付From.Visible = False

                .txt日付To.Visible = True

                If intDD < 28 Then
                    intDLast = intYM * 100 + intDD
                    .txt日付To.Text = Format(intDLast, "0000/00/00")
                Else
                    ' Any closing day of 28 or above is treated as month end, so 28, 30 and 31 all
                    ' become 99 in the field and in the customer matching.
                    .txtレポートFrom.Text = "99"
                    intDD = 99
                    intDLast = intYM * 100 + 1

                    ' Start and end are both the first of the base month. mintEnd月日付 then gives
                    ' the month's last date, which fills 日付To.
                    With gobj日付管理
                        .mint期首 = gint期首
                        .mint締日 = gint締日
                        .mint週開始 = gintIni週開始曜日
                        .mintStartDate = intDLast
                        .mintEndDate = intDLast
                        .Fnc日付範囲取得()
                        .Fnc年月範囲取得()

                        gFrmプリント範囲.txt日付To.Text = Format(.mintEnd月日付, "0000/00/00")
                    End With
                End If
            End If


        End With

    End Sub


    Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' Dispatches the range form's function keys. During the call, mblnFrmChg_Cancel suppresses
        ' change handlers, and the progress and message areas are reset first. When the key's
        ' action finishes, both cancel flags are cleared.
        Dim intCO As Integer = 0

        mblnFrmChg_Cancel = True
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                ' F17 opens the settings form modally and redraws the keys after it closes.
                Case C_F設定

                    Dim frm設定 As FrmH0910MTA_設定
                    frm設定 = New FrmH0910MTA_設定
                    frm設定.ShowDialog()
                    frm設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    '-----------------------
                    ' 終了処理
                    '-----------------------
                    mblnFrmChg_Cancel = True

                    ' The operator last used on the range form is copied back, so FormClosed
                    ' writes it to the start-up settings. Closing the range form ends its
                    ' ShowDialog in Shown.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case C_F中止

                    mblnFrmChg_Cancel = True

                    '■店舗有
                    If gintParTenpoFlag = 1 Then
                        ' With per-store mode on, F3 resets both store fields to the configured
                        ' store and clears the To name.
                        .txt店舗From.Text = gintIni店舗
                        .txt店舗To.Text = gintIni店舗
                        .lbl店舗NmFrom.Text = FncTenpo_Nm_Get(gintIni店舗)
                        .lbl店舗NmTo.Text = ""
                    End If

                Case C_F実行

                    ' The extraction runs only after the check has built the customer list. The
                    ' result screen opens with gdtbTotal only when at least one row came back.
                    If Fnc実行条件チェック() Then

                        Call sub問合せ実行処理()

                        If mdecRec_Cnt > 0 Then

                            gFrm売掛繰越.dgv1.DataSource = gdtbTotal
                            gFrm売掛繰越.ShowDialog()

                        Else

                            With gobjCommDB

                                If .FncGET_MSG(15, 15) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If

                            End With

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If

                    End If

            End Select

            .mblnChk_Cancel = False
        End With

        mblnFrmChg_Cancel = False
    End Sub

    Private Function Fnc実行条件チェック() As Boolean

        ' Prepares an extraction from the range form. It reads the customer range, closing-day
        ' mode, list or detail type, line printing and print-all choice, and loads transfer bank
        ' details. It then lists customers with receivables in range and sets the store range by
        ' store mode. It returns False when no customer qualifies or a lookup fails.
        Fnc実行条件チェック = True

        Dim intMax As Integer

        Dim lngFrom As Long
        Dim lngTo As Long

        ' The customer range comes from the text boxes through implicit conversion. With the box
        ' unticked, it is 0 to 9999999999999.
        lngFrom = gFrmプリント範囲.txt得意先From.Text
        lngTo = gFrmプリント範囲.txt得意先To.Text

        Dim wstrKoumokuMei As String

        wstrKoumokuMei = Replace(gFrmプリント範囲.lbl得意先.Text, "*", "")


        'V8.00.1  "00-基準日付(設定しないと？？に)" 機能
        If Val(gFrmプリント範囲.txtレポートFrom.Text) = 0 Then
            ' Closing day 0 (or blank) means a free date range (gblnFree).
            gblnFree = True
        Else
            gblnFree = False
        End If

        ' rbn1_1 (the list) gives type 1, where only customer totals are merged. Any other choice
        ' gives type 2, with slip rows.
        If gFrmプリント範囲.rbn1_1.Checked Then
            gintType = 1
        Else
            gintType = 2
        End If

        ' gblnItem requests slip lines and tax rows; gblnPrintAll keeps customers with no
        ' activity.
        gblnItem = gFrmプリント範囲.chk2_1.Checked
        gblnPrintAll = gFrmプリント範囲.rbn2_2.Checked

        ' A failure flagged on the range form stops the check before any customer lookup.
        Call SubFrikomu_Get()
        If gFrmプリント範囲.mblnERR_On = True Then
            Return False
        End If

        '-------------------------------------
        '■顧客売買掛範囲MF取得
        '-------------------------------------
        With gobjKMF

            .mintKaisya = gintIni会社

            ' Customers in the range are loaded into dtbKYAKU, with SIME1 to SIME4 and TOKUI read
            ' later. The last two arguments give the range 0 to 99.
            If .Fnc顧客売掛範囲取得_CCD_URTZT(dtbKYAKU, lngFrom, lngTo, 0, 99) Then
            Else
                Return False
            End If

            intMax = dtbKYAKU.Rows.Count

            ' With no customers, a message is shown and the check returns False with a count of 0.
            If intMax = 0 Then
                mdecRec_Cnt = 0
                Fnc実行条件チェック = False
                MsgBox("売掛対象得意先はありませんでした。")
                Exit Function
            End If

            With gFrmプリント範囲

                ' Modes 1 and 3 use the From store for both ends; modes 0 and 2 use From and To.
                Select Case gintSyoiTenpo

                    Case 0

                        gintTenpo_S = .txt店舗From.Text
                        gintTenpo_E = .txt店舗To.Text

                    Case 1
                        gintTenpo_S = .txt店舗From.Text
                        gintTenpo_E = .txt店舗From.Text

                    Case 2 ''

                        gintTenpo_S = .txt店舗From.Text
                        gintTenpo_E = .txt店舗To.Text

                    Case 3

                        gintTenpo_S = .txt店舗From.Text
                        gintTenpo_E = .txt店舗From.Text

                End Select

            End With    '' add 2019/04/05

            If gintSyoiTenpo = 3 Then
                gint自店舗 = gFrmプリント範囲.txt店舗From.Text
            End If

            ' Builds gKYAKU_Item and gKYAKU_Max from dtbKYAKU, which must hold intMax rows.
            Call sub対象得意先条件取得(intMax)

        End With

        ' gKYAKU_Max is 0 when no customer's closing days include the entered one. The check then
        ' fails with the same message as an empty customer list.
        If Fnc実行条件チェック AndAlso gKYAKU_Max = 0 Then
            mdecRec_Cnt = 0
            Fnc実行条件チェック = False
            MsgBox("売掛対象得意先はありませんでした。")
            Exit Function
        End If

    End Function

    '-------------------------------------------------------------------------------
    '　機能　：　対象得意先コード取得
    '
    '-------------------------------------------------------------------------------
    Private Sub sub対象得意先条件取得(ByVal intMax As Integer)
        ' Builds gKYAKU_Item with one entry per customer to extract. With closing day 0, every
        ' customer gets the entered date range. Otherwise only customers with that day among SIME1
        ' to SIME4 are kept, each with a range from sub範囲日付を取得する. gKYAKU_Max and mdecRec_Cnt end
        ' up as the number kept.
        Dim i As Integer
        Dim J As Integer
        Dim k As Integer
        Dim intRep As Integer
        Dim intFrom As Integer
        Dim intTo As Integer
        Dim wrow As DataRow

        'V8.00.1  "00-基準日付" の場合は基準日付範囲、それ以外は締日で範囲を決める
        intRep = Val(gFrmプリント範囲.txtレポートFrom.Text)
        ' The dates are converted from "YYYY/MM/DD" text to eight-digit numbers by removing the
        ' slashes.
        intFrom = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
        intTo = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")

        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With


        ' The progress bar runs from 0 to intMax - 1, one step per customer.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMax - 1
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

        ' k is the index of the last kept entry, so -1 means none yet. The final count is k + 1.
        k = -1
        For i = 0 To intMax - 1

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            wrow = dtbKYAKU.Rows(i)
            gintSime(1) = wrow("SIME1")
            gintSime(2) = wrow("SIME2")
            gintSime(3) = wrow("SIME3")
            gintSime(4) = wrow("SIME4")

            If intRep = 0 Then
                k = k + 1
                ' In this branch k rises on every customer, so k equals i and the array grows by
                ' one each time.
                ReDim Preserve gKYAKU_Item(i)
                gKYAKU_Item(k).lngKYAKU = wrow("TOKUI")
                gKYAKU_Item(k).intSime_DateS = intFrom
                gKYAKU_Item(k).intSime_DateE = intTo

            Else


                ' The search goes from SIME4 down to SIME1 and stops at the first match. Worked
                ' example: entered day 20 with SIME 10, 20, 99, 0 matches J = 2.
                For J = 4 To 1 Step -1

                    If gintSime(J) = intRep Then
                        k = k + 1
                        ReDim Preserve gKYAKU_Item(k)
                        gKYAKU_Item(k).lngKYAKU = wrow("TOKUI")
                        ' 日付設定
                        Call sub範囲日付を取得する(J, k)
                        Exit For
                    End If
                Next
            End If
        Next


        ' Worked example: of five customers, if three have the entered closing day, k ends at 2
        ' and gKYAKU_Max is 3.
        gKYAKU_Max = k + 1

        mdecRec_Cnt = gKYAKU_Max

        With gFrmプリント範囲
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()
        End With

    End Sub

    '-------------------------------------------------------------------------------

    Private Sub sub範囲日付を取得する(ByVal intNo As Integer, ByVal intJ As Integer)
        ' Fills the start and end dates of entry intJ for closing slot intNo within the base
        ' month. The end date is that slot's day, or the last day when it is 99. The start date is
        ' the day after the previous slot. For slot 1, the start comes from the highest non-zero
        ' slot in the previous month.
        Dim dateYM As Date
        Dim intLastDay As Integer
        Dim ip_intYM As Integer
        Dim i As Integer

        ' ip_intYM is the base month times 100, so adding a day gives an eight-digit date number,
        ' for example YYYYMM*100 + 20.
        ip_intYM = CInt(Replace(gFrmプリント範囲.txt年月From.Text, "/", "")) * 100
        dateYM = Format(CInt(Replace(gFrmプリント範囲.txt年月From.Text, "/", "")) * 100 + 1, "0000/00/00")

        If gintSime(intNo) = 99 Then

            intLastDay = Date.DaysInMonth(dateYM.Year, dateYM.Month)
            gKYAKU_Item(intJ).intSime_DateE = ip_intYM + intLastDay

        Else


            gKYAKU_Item(intJ).intSime_DateE = ip_intYM + gintSime(intNo)

        End If

        ' Worked example with SIME 10, 20, 99, 0: slot 2 ends on day 20 and starts on day 11, and
        ' slot 3 ends on the last day and starts on day 21.
        If intNo > 1 Then
            intNo = intNo - 1
            If gintSime(intNo) = 99 Then

                intLastDay = Date.DaysInMonth(dateYM.Year, dateYM.Month)

                gKYAKU_Item(intJ).intSime_DateS = ip_intYM + intLastDay

            Else

                gKYAKU_Item(intJ).intSime_DateS = ip_intYM _
                              + gintSime(intNo) + 1

            End If
        Else
            ' For slot 1, the loop finds the highest non-zero slot. If only SIME1 = 15 is set, the
            ' range runs from the 16th of the previous month to the 15th of the base month.
            For i = 4 To 1 Step -1
                If gintSime(i) <> 0 Then
                    intNo = i

                    dateYM = dateYM.AddMonths(-1)
                    If gintSime(intNo) = 99 Then
                        intLastDay = Date.DaysInMonth(dateYM.Year, dateYM.Month)
                        ' For 99, adding the previous month's day count to its first day gives the
                        ' first day of the base month. For day 25, adding 25 days to the first
                        ' gives the 26th.
                        gKYAKU_Item(intJ).intSime_DateS = Format(dateYM.AddDays(intLastDay), "yyyyMMdd")

                    Else
                        gKYAKU_Item(intJ).intSime_DateS = Format(dateYM.AddDays(gintSime(intNo)), "yyyyMMdd")

                    End If
                    Exit For

                End If
            Next

        End If

    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　前残ＫＡＵ_RKANワーク作成処理　
    '複数の得意先データを一括登録をする為、マルチのINSERT文を使用する
    '-------------------------------------------------------------------------------
    Private Function FncKAURKAN_Set() As Boolean

        ' Writes one work row per gKYAKU_Item entry through gFrm買掛売掛明細's array insert. Each row
        ' carries company, own store, terminal, customer code, the customer's date range and the
        ' common store range. The transaction is committed only when the insert reports success.
        Dim ii As Integer

        FncKAURKAN_Set = True

        With gFrm買掛売掛明細

            '2019/07/03 -
            'Oracle再接続
            gobjCommDB.mcnnMate.Close()
            ' The connection is closed and reopened through pfcDBOpen before the transaction
            ' begins on the module connection.
            gobjCommDB.pfcDBOpen()

            '********************************************************************************************
            '  マルチINSERT時の問題を避ける為、ここをトランザクションにする
            '********************************************************************************************
            .mtrnOracle = ModH0910MTA_Main.mcnnMate.BeginTransaction()


            .gintIni会社 = gintIni会社
            .gintURSyoriTenpo = gintSyoiTenpo
            .gintMax = gKYAKU_Max               ' 顧客最大件数

            .SubKAURKAN_配列_Clear()
            ' The arrays are cleared and sized to gKYAKU_Max before being filled by index below.
            .SubKAURKAN_配列_Redim(.gintMax)


            For ii = 0 To gKYAKU_Max - 1
                .mintKAISYA(ii) = gintIni会社
                .mintTENPO(ii) = gintIni店舗
                .mintTNMTNO(ii) = gintIni端末
                .mlngCD(ii) = gKYAKU_Item(ii).lngKYAKU    '顧客コード
                .mintSDATE(ii) = gKYAKU_Item(ii).intSime_DateS    '締日範囲の開始
                .mintEDATE(ii) = gKYAKU_Item(ii).intSime_DateE    '締日範囲の終了

                ' The store range is the same on every row, taken from gintTenpo_S and gintTenpo_E
                ' set by the check.
                .mintTENPO_S(ii) = gintTenpo_S
                .mintTENPO_E(ii) = gintTenpo_E

            Next

            ' The function's result is the insert's result, and a False stops sub問合せ実行処理 at this
            ' step.
            FncKAURKAN_Set = .FncKAURKAN_配列_URInsert()

            If FncKAURKAN_Set Then
                'トランザクションコミット
                .mtrnOracle.Commit()
            End If


        End With

    End Function

    Private Sub SubFrikomu_Get()


        '------------------------------------------------
        'V5.0.0 振込先情報の取得を追加
        '------------------------------------------------
        If gintFBANK_DispType > 0 Then
            ' Reads the store entered in the transfer-store box. On success it forms the bank text
            ' from bank and branch, and the account text from kind and number.
            With gobjTenpo
                .psbClear()
                .mudtTENPO(0).mintKAISYA = gintIni会社
                .mudtTENPO(0).mintCD = gFrmプリント範囲.txt店舗１From.Text
                If .fnc店舗_get Then
                    gstrBank_name = Trim(.mudtTENPO(0).mstrFBANK) & " " & .mudtTENPO(0).mstrFSTEN
                    ' Kind 0 gives "(普通) " and 1 gives "(当座) ". Other kinds leave the prefix
                    ' gstrKOUZA already held.
                    Select Case .mudtTENPO(0).mintKKUBN
                        Case 0
                            gstrKOUZA = "(普通) "
                        Case 1
                            gstrKOUZA = "(当座) "
                    End Select
                    ' The account number is padded to seven digits, so 123 becomes "0000123".
                    gstrKOUZA = gstrKOUZA & Format(.mudtTENPO(0).mlngFKOZA, "0000000")
                    gstrKOUZA_NAME = Trim(.mudtTENPO(0).mstrFNAME)

                End If
            End With
        End If


    End Sub

    '-------------------------------------------------------------------------------
    '　機能　：　共通画面設定処理
    '
    '-------------------------------------------------------------------------------
    Private Sub sub買掛売掛明細_共通項目作成()

        ' Sets the parameters shared by every extraction step. Each caller runs it after
        ' subPara_new and its own hint settings, so slot 4's hint is always this one when the
        ' dialog runs.
        With gFrm買掛売掛明細
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ " ' 2010/07/02

            ' 店舗
            If gudt項目Data(C_店舗).mintFlag = 1 Then    ' 項目データのJBF設定値を取得

                ' A store condition is added only when the store item flag is 1. Store 99999 takes
                ' the range from the text boxes; any other configured store restricts to that
                ' single store.
                If gintIni処理店舗 = 99999 Then        ' 全データー処理店舗
                    .gPara基本(2).blnWhereFlag = True
                    .gPara基本(2).lngFrom = gFrmプリント範囲.txt店舗From.Text
                    .gPara基本(2).lngTo = gFrmプリント範囲.txt店舗To.Text
                Else                                        ' 個別店舗データー処理（事務所などで、操作する時）
                    .gPara基本(2).blnWhereFlag = True
                    .gPara基本(2).lngFrom = gintIni処理店舗
                    .gPara基本(2).lngTo = gintIni処理店舗
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Each field is serialized as an element of the same name holding one comma-separated
    ''' definition string. A file without Xml店舗1 or Xmlチェック3 leaves them Nothing, and
    ''' subXml_to_項目Data then skips them.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml得意先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml仕入先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
        Dim Xml店舗1 As String
        Dim Xmlチェック3 As String
    End Structure


End Class
