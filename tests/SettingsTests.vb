''' <summary>Shift+F5 設定: the settings screen behind the super password.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub The_super_password_opens_the_settings_screen_and_others_close_it()
        Program.Db()
        Dim strSeen As New List(Of String)
        Program.Run(
            Sub()
                Program.OnForm =
                    Sub(f)
                        ' Only the settings form reached after the password box has closed on 1234
                        ' is recorded; it is then shut with its key 1.
                        If TypeOf f Is FrmH0910MTA_設定 AndAlso Not gobjPassWord.Visible AndAlso Program.TypeNumber = "1234" Then
                            Dim frm As FrmH0910MTA_設定 = CType(f, FrmH0910MTA_設定)
                            ' The title and the captions of keys 1, 3 and 12 run together to form
                            ' the single expected line.
                            strSeen.Add(frm.CntHP.mcntHP_NAME(0) & " " & String.Join("", {1, 3, 12}.Select(Function(n) frm.CntFP.mcntFPstrB_NAME(n))))
                            Program.Seen(f)
                            frm.CntFP.cntFkey_Down_Chk(1)
                        End If
                    End Sub
                Program.TypeNumber = "1234"
                Program.Key(17)
                Program.TypeNumber = "9"
                Program.Key(17)
                Program.TypeNumber = ""
                Program.Key(17)
            End Sub)
        Assert.Equal({"売掛請求処理 設定 終了中止実行"}, strSeen)
        ' All three Shift+F5 presses ask for the password, but only 1234 opens the screen; 9 and
        ' the empty entry each give the wrong-password message.
        Assert.Equal(3, Program.PassWordCount)
        Assert.Equal({"パスワードが違います。処理を終了します。", "パスワードが違います。処理を終了します。"}, Program.Messages)
    End Sub

End Class
