Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program as it starts (module globals anew, the host form, its range form) on a UI thread
''' of its own, and answers the modal dialogs that pop up the way a user would: message boxes are
''' read and closed, the save dialog gets a typed name (or Cancel), the password dialog a typed
''' number, the preview is looked at and closed.
''' </summary>
Public Class Program
    Public Shared ReadOnly Messages As New List(Of String)
    Public Shared SaveAs As String          ' Nothing: the save dialog is cancelled
    Public Shared SaveTitle As String
    Public Shared TypeNumber As String = ""
    Public Shared PreviewPages As Integer
    Public Shared ReadOnly Reports As New List(Of String)
    Public Shared PassWordCount As Integer
    ''' <summary>Called with any other form that opens over the range form or the result list.</summary>
    Public Shared OnForm As Action(Of Form)
    Private Shared ResultAction As Action
    ' reports and forms already answered
    Private Shared ReadOnly mSeen As New HashSet(Of Object)

    ''' <summary>Loads the database with the schema, the test data and the given extra SQL.</summary>
    Public Shared Sub Db(ParamArray strSQL() As String)
        Dim top As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Dim extra As String = IO.Path.Combine(IO.Path.GetTempPath(), "h0910mta_extra.sql")
        IO.File.WriteAllText(extra, String.Join(";" & vbLf, strSQL) & ";" & vbLf)
        Dim psi As New ProcessStartInfo("bash", """" & IO.Path.Combine(top, ".ci", "db") & """ """ & IO.Path.Combine(top, "tests", "data", "sample.sql") & """ """ & extra & """") With {.UseShellExecute = False}
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("database setup failed")
        End Using
    End Sub

    ''' <summary>Starts the program and runs act once the range form is shown; then F1 終了 unless act closed it.</summary>
    Public Shared Sub Run(ByVal act As Action, Optional ByVal blnExit As Boolean = True)
        Dim err As Exception = Nothing
        Messages.Clear()
        Reports.Clear()
        PassWordCount = 0
        PreviewPages = 0
        SaveAs = Nothing
        OnForm = Nothing
        ResultAction = Nothing
        mSeen.Clear()
        Dim th As New Thread(
            Sub()
                Try
                    subReset()
                    Dim tmr As New System.Windows.Forms.Timer With {.Interval = 150}
                    AddHandler tmr.Tick, AddressOf subAnswer
                    tmr.Start()
                    ' the result list: the test's action, then F1 戻る
                    AddHandler gFrm売掛繰越.Load,
                        Sub() gFrm売掛繰越.BeginInvoke(New MethodInvoker(
                            Sub()
                                Try
                                    If ResultAction IsNot Nothing Then ResultAction()
                                Catch ex As Exception
                                    err = ex
                                End Try
                                gFrm売掛繰越.CntFP.cntFkey_Down_Chk(1)
                            End Sub))
                    AddHandler gFrmプリント範囲.Shown,
                        Sub() gFrmプリント範囲.BeginInvoke(New MethodInvoker(
                            Sub()
                                Try
                                    act()
                                Catch ex As Exception
                                    err = ex
                                End Try
                                If blnExit AndAlso gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible Then Key(1)
                            End Sub))
                    ModH0910MTA_Main.Main()
                    tmr.Stop()
                    ' forms are disposed here, on their own thread, not by the finalizer
                    For Each f As Form In mForms
                        f.Owner = Nothing
                        f.Dispose()
                    Next
                    mForms.Clear()
                Catch ex As Exception
                    If err Is Nothing Then err = ex
                End Try
            End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        If Not th.Join(120000) Then Throw New TimeoutException("the program did not end")
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>Types a value into a field and leaves it, as the user does.</summary>
    Public Shared Sub Enter(ByVal txt As TextBox, ByVal strValue As String)
        txt.Focus()
        txt.Text = strValue
        gFrmプリント範囲.SelectNextControl(txt, True, True, True, True)
    End Sub

    ''' <summary>Types into a field on the real keyboard (xdotool), then presses the key given ("F12", "BackSpace"), or leaves it.</summary>
    Public Shared Sub Type(ByVal txt As TextBox, ByVal strText As String, Optional ByVal strKey As String = "")
        txt.Focus()
        txt.SelectAll()
        Dim p As Point = txt.FindForm().PointToScreen(New Point(500, 300))
        For Each strArgs As String In {String.Format("mousemove {0} {1}", p.X, p.Y), If(strText = "", "", "type --delay 20 " & strText), If(strKey = "", "", "key " & strKey)}
            If strArgs = "" Then Continue For
            Using prc As Process = Process.Start("xdotool", strArgs)
                prc.WaitForExit()
            End Using
        Next
        ' the form takes the keys
        For ii As Integer = 1 To 25
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        If strKey = "" Then gFrmプリント範囲.SelectNextControl(txt, True, True, True, True)
    End Sub

    ''' <summary>Reads a settings row into the database (name master, company 1).</summary>
    Public Shared Function Sname(ByVal intMain As Integer, ByVal lngSub As Long, ByVal decValue As Decimal) As String
        Return String.Format("insert into SNAME (KAISYA, MAIN, SUB, VALUE1) values (1, {0}, {1}, {2})", intMain, lngSub, decValue)
    End Function

    ''' <summary>Marks a form as answered, so OnForm is not called for it again.</summary>
    Public Shared Sub Seen(ByVal f As Form)
        mSeen.Add(f)
    End Sub

    ''' <summary>Clicks function key n on the range form's key panel.</summary>
    Public Shared Sub Key(ByVal n As Integer)
        gFrmプリント範囲.CntFP.cntFkey_Down_Chk(n)
    End Sub

    ''' <summary>Runs act on the result list each time it opens (before F1 戻る closes it).</summary>
    Public Shared Sub OnResult(ByVal act As Action)
        ResultAction = act
    End Sub

    Private Shared ReadOnly mForms As New HashSet(Of Form)

    Private Shared Sub subReset()
        For Each f As Form In {gobjPassWord, gFrmMs_Get, gFrm買掛売掛明細, gFrmプリント範囲, gFrm売掛繰越}
            If f IsNot Nothing Then mForms.Add(f)
        Next
        gobjCommDB = New mclsCommDB
        mcnnMate = New Oracle.DataAccess.Client.OracleConnection
        gobjTenpo = New clsTENPO
        gobjBumon = New clsBUMON
        gobjKMF = New clsKMF
        gobjSyohn = New clsSYOHN
        gobjSname = New clsSNAME
        gobjTaxMF = New clsTAXMF
        gobjURTZ = New clsURTZ
        gobjSystm = New clsSYSTM
        gobjPassWord = New FrmPassWord
        gFrmMs_Get = New FrmMs_Get
        gFrm買掛売掛明細 = New Frm買掛売掛明細
        gFrmプリント範囲 = New Frmプリント範囲
        gFrm売掛繰越 = New Frm売掛請求
        For Each f As Form In {gobjPassWord, gFrmMs_Get, gFrm買掛売掛明細, gFrmプリント範囲, gFrm売掛繰越}
            mForms.Add(f)
        Next
        gdtbMain = New DataTable
        gdtbMainBack = New DataTable
        gdtbTotal = New DataTable
        gdtbTAXData = New DataTable
        ReDim gudt項目Data(30)
        ReDim gudtチェックボックス項目Data(4)
        ReDim gudtラジオボックス項目Data(4)
    End Sub

    ' 開いているダイアログに答える
    Private Shared Sub subAnswer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.GetType().Name.EndsWith("Form") Then mForms.Add(f)

            Dim strType As String = f.GetType().Name
            If strType = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf TypeOf f Is mFrmRptPrint Then
                If mSeen.Add(CType(f, mFrmRptPrint).Report) Then Reports.Add(CType(f, mFrmRptPrint).Report.GetType().Name)
            ElseIf TypeOf f Is FrmPassWord AndAlso f.Visible Then
                PassWordCount += 1
                Dim frm As FrmPassWord = CType(f, FrmPassWord)
                frm.txtPassWord.Text = TypeNumber
                frm.AcceptButton.PerformClick()
            ElseIf f.Text = "プレビュー" Then
                PreviewPages = f.Controls(0).Controls.Count
                f.Close()
            ElseIf strType = "DialogForm" Then
                SaveTitle = f.Text
                subFileDialog(f)
            ElseIf OnForm IsNot Nothing AndAlso Not (TypeOf f Is mFrmH0910MTA OrElse TypeOf f Is Frmプリント範囲 OrElse
                                                     TypeOf f Is Frm売掛請求 OrElse TypeOf f Is mFrmRptPrint) AndAlso f.Visible AndAlso Not mSeen.Contains(f) Then
                OnForm(f)
            End If
        Next
    End Sub

    ' 保存ダイアログ：ファイル名を入れて Save、または Cancel
    Private Shared Sub subFileDialog(ByVal f As Form)
        For Each c As Control In fncAll(f)
            If SaveAs IsNot Nothing AndAlso TypeOf c Is ComboBox AndAlso c.Text.Contains(".") Then c.Text = SaveAs
        Next
        For Each c As Control In fncAll(f)
            If TypeOf c Is Button AndAlso c.Text = If(SaveAs Is Nothing, "Cancel", "Save") Then
                CType(c, Button).PerformClick()
                Exit For
            End If
        Next
    End Sub

    Private Shared Function fncAll(ByVal c As Control) As List(Of Control)
        Dim lst As New List(Of Control)
        For Each x As Control In c.Controls
            lst.Add(x)
            lst.AddRange(fncAll(x))
        Next
        Return lst
    End Function
End Class
