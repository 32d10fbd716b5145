''' <summary>
''' Settings screen for receivable billing that draws a header and a function-key bar when first
''' shown, then asks for a password before use. F1 to F12 presses go to CntFP, which raises
''' cntFkey_Down with the key number handled here; F1 closes the form.
''' </summary>
Public Class FrmH0910MTA_設定
    ''' <summary>
    ''' Which function keys are enabled, copied from CntFP after setup; only indexes 1 to 24 are
    ''' filled.
    ''' </summary>
    Dim Fkey(24) As Boolean
    ''' <summary>
    ''' Key numbers as produced by the KeyDown mapping, so F1 is 1.
    ''' </summary>
    Const F終了 = 1
    Const F中止 = 3
    Const F実行 = 12

    Private Sub FrmH0910MTA_設定_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Call CntHP.mcntHP_Init()
        Call CntFP.mcntFP_Init()
        CntHP.mcntHP_NAME(0) = "売掛請求処理 設定"
        Call CntHP.mcntHP_Disp()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen
        ' Runs after the enable flags are set, so the copy includes F1, F3 and F12.
        For i As Integer = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next
        'Fキー表示処理
        CntFP.cntsubFP_Disp(1)

        sub処理開始()
    End Sub

    Private Sub FrmH0910MTA_設定_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            ' Keys.F1 through F12 are consecutive, so F12 minus F1 plus 1 gives 12, matching F実行.
            CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止

            Case F実行

        End Select
    End Sub

    Private Sub sub処理開始()
        Call gobjPassWord.ShowDialog()
        ' Any entry other than the configured super password closes the form.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If

    End Sub

End Class
