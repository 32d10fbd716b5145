''' <summary>
''' Checks start-up and exit as the host runs them. StartTests deletes the written definition file,
''' runs the program, checks the range form's header, defaults and function keys, and expects the
''' file to have been written again. ExitTests reads the Shift_JIS settings file to check that the
''' operator typed on Shift+F1 is saved there. It also starts a copy of the exe under mono with the
''' settings removed, a wrong database port or a broken definition, and clicks the OK of the message
''' it shows through xdotool until the process ends.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_writes_the_definition_and_lays_out_the_range_form()
        Program.Db()
        Dim strDef As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "H0910MTA_売掛請求.xml")
        ' Deleting the definition first lets the check after Run show that start-up writes it
        ' anew.
        If IO.File.Exists(strDef) Then IO.File.Delete(strDef)
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    Assert.Equal("売掛請求処理", .CntHP.mcntHP_NAME(0))
                    Assert.Equal("H0910MTA", .CntHP.mcntHP_NAME(1))
                    Assert.Equal("00001", .CntHP.mcntHP_NAME(8))
                    Assert.True(.txt日付From.Visible)
                    ' The base month defaults to the current month, so this check follows the
                    ' clock.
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

Public Class ExitTests

    Private Shared Function fncSettings() As String
        ' The settings file is read as Shift_JIS, the same encoding the no-database case writes it
        ' back in.
        Return IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub Operator_typed_on_Shift_F1_is_shown_and_saved_by_F1()
        Program.Db()
        ' An empty TypeNumber answers the Shift+F1 prompt with nothing.
        Program.TypeNumber = ""
        Program.Run(
            Sub()
                ' nothing typed leaves the operator as it was
                Program.Key(13)
                Assert.Equal("00001", gFrmプリント範囲.CntHP.mcntHP_NAME(8))
                Program.TypeNumber = "42"
                Program.Key(13)
                ' The typed number is padded to five digits, so 42 becomes 00042.
                Assert.Equal("00042", gFrmプリント範囲.CntHP.mcntHP_NAME(8))
            End Sub)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", fncSettings())
        Program.TypeNumber = "1"
        ' A second run with 1 shows the saved value is replaced, and puts 00001 back in the file.
        Program.Run(Sub() Program.Key(13))
        Assert.Contains("<Xml担当者>00001</Xml担当者>", fncSettings())
    End Sub

    ''' <summary>
    ''' Starts the exe in a copy of the output folder spoilt as named; its message must be up while it
    ''' waits, and clicking OK must end it.
    ''' </summary>
    <Theory>
    <InlineData("no settings")>
    <InlineData("no database")>
    <InlineData("unreadable definition")>
    Public Sub A_failed_start_shows_its_message_and_ends(ByVal strCase As String)
        Program.Db()
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "h0910mta_start")
        If IO.Directory.Exists(strDir) Then IO.Directory.Delete(strDir, True)
        ' The whole output folder is copied to a fresh temp folder, so the spoilt files never
        ' touch the ones the other tests use.
        My.Computer.FileSystem.CopyDirectory(AppDomain.CurrentDomain.BaseDirectory, strDir)
        Dim strIni As String = IO.Path.Combine(strDir, "INI", "初期設定.xml")
        Select Case strCase
            Case "no settings"
                IO.File.Delete(strIni)
            Case "no database"
                Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
                ' Only the port changes, from 55432 to 55439, so the settings still read but the
                ' connection fails.
                IO.File.WriteAllText(strIni, IO.File.ReadAllText(strIni, sjis).Replace("Port=55432", "Port=55439"), sjis)
            Case Else
                IO.File.WriteAllText(IO.Path.Combine(strDir, "INI", "H0910MTA_売掛請求.xml"), "<broken")
        End Select
        Dim psi As New ProcessStartInfo("mono", "H0910MTA.exe") With {.WorkingDirectory = strDir, .UseShellExecute = False}
        ' MONO_IOMAP=all makes mono match file paths regardless of case and separator.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' --sync blocks until a visible window titled exactly OK appears, so the process must
            ' still be running while its message waits.
            Dim strOK As String = fncXdotool("search --sync --onlyvisible --name ^OK$")
            Assert.False(p.HasExited)
            ' Up to five clicks at 5,5 in the first matching window, each followed by up to 3
            ' seconds' wait for exit; the window is searched again before the next click.
            For ii As Integer = 1 To 5
                fncXdotool("mousemove --window " & Split(strOK, vbLf)(0) & " 5 5 click 1")
                If p.WaitForExit(3000) Then Exit For
                strOK = fncXdotool("search --onlyvisible --name ^OK$")
            Next
            Assert.True(p.HasExited)
        End Using
    End Sub

    Private Shared Function fncXdotool(ByVal strArgs As String) As String
        ' Each xdotool call runs under timeout 30, so a search that never finds its window stops
        ' after 30 seconds instead of blocking the test.
        Dim psi As New ProcessStartInfo("timeout", "30 xdotool " & strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOut.Trim()
        End Using
    End Function

End Class
