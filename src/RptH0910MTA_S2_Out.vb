''' <summary>
''' 請求書（インボイス）：RptH0910MTA_S_Out に登録番号と税率別の対象額・消費税（gdtbTAXData）を加える。
''' </summary>
Public Class RptH0910MTA_S2_Out
    Inherits RptH0910MTA_S_Out

    Private Function fnc税率行(ByVal lngKyaku As Long) As List(Of DataRow)
        Dim lst As New List(Of DataRow)
        For Each row As DataRow In gdtbTAXData.Rows
            If CLng(row("KYAKU")) = lngKyaku Then lst.Add(row)
        Next
        Return lst
    End Function

    Protected Overrides Function fnc明細開始(ByVal lngKyaku As Long) As Integer
        ' Each tax-rate line pushes the slips down 18, matching the step in sub追加項目. With two
        ' rates, the slips start at 330 + 36 = 366.
        Return MyBase.fnc明細開始(lngKyaku) + fnc税率行(lngKyaku).Count * 18
    End Function

    Protected Overrides Sub sub請求元追加(ByVal g As Graphics, ByVal intY As Integer)
        subText(g, "登録番号: " & gstrInVoice_No, mfnt, 480, intY, 310)
    End Sub

    Protected Overrides Sub sub追加項目(ByVal g As Graphics, ByVal lngKyaku As Long)
        ' Starts below the amount boxes, which end at 234 + 30 = 264.
        Dim intY As Integer = 274
        For Each row As DataRow In fnc税率行(lngKyaku)
            subText(g, Format(CInt(row("TAXRATE"))) & "%対象 " & Format(CDec(row("TaxedAmount")), "#,##0") &
                    "　消費税 " & Format(CDec(row("TAXKIN")), "#,##0"), mfntB, 40, intY, 600)
            intY += 18
        Next
    End Sub

End Class
