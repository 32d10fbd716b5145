Imports Oracle.DataAccess.Client

''' <summary>
''' 売掛請求処理（H0910MTA）の開始とグローバル変数。
''' </summary>
Module ModH0910MTA_Main

    '------------------------------------------------------------------------------------------------------------
    '   プログラム
    '------------------------------------------------------------------------------------------------------------
    Public Const gstrPGMID As String = "H0910MTA"
    ''' <summary>
    ''' Version string; no shown code reads or sets it.
    ''' </summary>
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""
    Public gHeaderTitle As String = ""
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '------------------------------------------------------------------------------------------------------------
    '   共通オブジェクト・画面
    '------------------------------------------------------------------------------------------------------------
    Public mcnnMate As New OracleConnection
    ''' <summary>
    ''' Shared helper: mFrmRptPrint logs report errors through it and takes the PDF output path from
    ''' its mstrCSV_Write_File_Name.
    ''' </summary>
    Public gobjCommDB As New mclsCommDB
    ''' <summary>
    ''' One shared lookup buffer. gFnc店舗名称取得 clears and refills its slot 0 on each call, so a name
    ''' read from it belongs only to the latest lookup.
    ''' </summary>
    Public gobjTenpo As New clsTENPO
    Public gobjBumon As New clsBUMON
    Public gobjKMF As New clsKMF
    Public gobjSyohn As New clsSYOHN
    Public gobjSname As New clsSNAME
    Public gobjTaxMF As New clsTAXMF
    Public gobjURTZ As New clsURTZ
    Public gobjSystm As New clsSYSTM
    Public gobj日付管理 As New cls日付管理
    ''' <summary>
    ''' The settings screen shows this dialog and compares its mintPassWord with
    ''' gintIniSuperPassWord; any other value closes that screen.
    ''' </summary>
    Public gobjPassWord As New FrmPassWord
    Public gFrmMs_Get As New FrmMs_Get
    Public gFrm買掛売掛明細 As New Frm買掛売掛明細
    ''' <summary>
    ''' The reports read this form's text boxes and check boxes while pages are drawn, so it must
    ''' still hold the chosen range when Report.Run executes.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲
    Public gFrm売掛繰越 As New Frm売掛請求

    '------------------------------------------------------------------------------------------------------------
    '   初期設定（INI\初期設定.xml）
    '------------------------------------------------------------------------------------------------------------
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String = ""
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String = ""
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String = ""
    Public gstrIniCSV_READ_PATH As String = ""
    Public gstrIniCSV_READ_PATHLast As String = ""
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String = ""
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String = ""
    Public gstrIniPDF_PATH As String = ""
    Public gstrIniLOG_PATH As String = ""
    Public gstrIniLOG As String = ""
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    ''' <summary>
    ''' The value the password dialog's entry must equal exactly for the settings screen to stay
    ''' open.
    ''' </summary>
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String = ""
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer

    '------------------------------------------------------------------------------------------------------------
    '   名称マスタ・システムマスタの設定値
    '------------------------------------------------------------------------------------------------------------
    Public gint自店舗 As Integer
    Public gintSyohnTenpoLock As Integer
    Public gintFBANK_DispType As Integer
    Public gintTAXType As Integer
    Public gintURKIN_Disp As Integer
    Public gintParTenpoFlag As Integer
    Public gintSyoiTenpo As Integer
    Public gintReportType As Integer
    ''' <summary>
    ''' Printed after "登録番号:" under the billing shop on RptH0910MTA_S2_Out pages.
    ''' </summary>
    Public gstrInVoice_No As String = ""
    Public gintMultipleTax As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    '------------------------------------------------------------------------------------------------------------
    '   画面定義
    '------------------------------------------------------------------------------------------------------------
    Public gudt項目Data(30) As udt項目Data
    Public gudtチェックボックス項目Data(4) As udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(4) As udtチェックボックス項目Data
    ''' <summary>
    ''' Element 1 supplies the seven column headings of the list report (RptH0910MTA_Out). Headings
    ''' 3 to 7 are right-aligned over the amounts.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData
    ''' <summary>
    ''' Passed to Report.Print when gintPrintType is 2.
    ''' </summary>
    Public gstrPrinterNm As String = ""
    Public mblnFrmChg_Cancel As Boolean

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    '------------------------------------------------------------------------------------------------------------
    '   抽出条件・抽出結果
    '------------------------------------------------------------------------------------------------------------
    Public Structure udtKYAKU_Item
        Dim lngKYAKU As Long
        Dim intSime_DateS As Integer
        Dim intSime_DateE As Integer
    End Structure

    Public gKYAKU_Item() As udtKYAKU_Item
    Public gKYAKU_Max As Integer
    Public gintSime(4) As Integer
    Public gintType As Integer
    Public gblnItem As Boolean
    Public gblnPrintAll As Boolean
    ''' <summary>
    ''' When True, the list report prints the start date and "～" before the end date. When False, it
    ''' prints only the end date.
    ''' </summary>
    Public gblnFree As Boolean
    Public gintTenpo_S As Integer
    Public gintTenpo_E As Integer
    ''' <summary>
    ''' Printed through the mask "0000年00月00日", so it holds an eight-digit year, month and day
    ''' number.
    ''' </summary>
    Public gintSEIKYU_DATE As Integer
    ''' <summary>
    ''' mFrmRptPrint reads it after Run: 1 preview, 2 print, 3 PDF. Any other value renders the
    ''' pages and then just closes.
    ''' </summary>
    Public gintPrintType As Integer
    '振込先
    Public gstrBank_name As String = ""
    Public gstrKOUZA As String = ""
    Public gstrKOUZA_NAME As String = ""

    ''' <summary>
    ''' Both reports read its rows in order. TYPE 0 rows are per-customer totals (ZENZAN, NYU, URI,
    ''' ZAN), the TYPE 1 slip rows follow their customer row, and a row with KYAKUCD 9999999999999
    ''' ends the data. The invoice attaches each slip row to the nearest TYPE 0 row above it, so the
    ''' order must be kept.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbMainBack As New DataTable
    Public gdtbTotal As New DataTable
    ''' <summary>
    ''' One row per customer (KYAKU) and tax rate, with TAXRATE, TaxedAmount and TAXKIN.
    ''' RptH0910MTA_S2_Out prints these rows under the amount boxes.
    ''' </summary>
    Public gdtbTAXData As New DataTable
    Public dtbKYAKU As New DataTable

    '------------------------------------------------------------------------------------------------------------
    '   開始
    '------------------------------------------------------------------------------------------------------------
    Public Sub Main()
        Application.EnableVisualStyles()
        ' ホスト画面は Shown の中で自分を閉じる。Mono の Application.Run はそれでは終わらない為、ShowDialog で開く
        Dim frm As New mFrmH0910MTA
        frm.ShowDialog()
    End Sub

    ''' <summary>店舗名称の取得（無ければ ""）</summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        ' The company comes from the ini setting and the code from the caller. The trimmed name is
        ' returned only when fnc店舗_get succeeds. The invoice passes Val of a text box here, so a
        ' blank box looks up code 0.
        With gobjTenpo
            .psbClear()
            .mudtTENPO(0).mintKAISYA = gintIni会社
            .mudtTENPO(0).mintCD = intCd
            If .fnc店舗_get() Then
                Return Trim(.mudtTENPO(0).mstrNM)
            End If
        End With
        Return ""
    End Function

End Module
