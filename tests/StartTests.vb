Public Class StartTests

    <Fact>
    Public Sub Start_writes_the_definition_and_lays_out_the_range_form()
        Program.Db()
        Dim strDef As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "H0910MTA_売掛請求.xml")
        If IO.File.Exists(strDef) Then IO.File.Delete(strDef)
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    Assert.Equal("売掛請求処理", .CntHP.mcntHP_NAME(0))
                    Assert.Equal("H0910MTA", .CntHP.mcntHP_NAME(1))
                    Assert.Equal("00001", .CntHP.mcntHP_NAME(8))
                    Assert.True(.txt日付From.Visible)
                    Assert.Equal(Format(Now, "yyyy/MM"), .txt年月From.Text)
                    Assert.Equal("0", .txtレポートFrom.Text)
                    Assert.True(.rbn1_1.Checked)
                    Assert.True(.CntFP.mcntFPintF_FUNC(12))
                    Assert.True(.CntFP.mcntFPintF_FUNC(13))
                    Assert.True(.CntFP.mcntFPintF_FUNC(17))
                    Assert.False(.CntFP.mcntFPintF_FUNC(5))
                End With
            End Sub)
        Assert.True(IO.File.Exists(strDef))
    End Sub

End Class
