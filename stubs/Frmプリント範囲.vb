' Stand-in for the maker's shared range form (cls画面.Frmプリント範囲): the screen the user works
' in. It lays itself out from the screen definition that the host hands in (items, check and
' radio groups), reports field and option changes and function keys to the host through its
' events, and handles key 13 (担当者) itself.
Imports Oracle.DataAccess.Client

Namespace cls画面

    ''' <summary>
    ''' Builds thirty numbered entry rows (caption, From and To boxes, drop-downs, name labels) and
    ''' six option groups, where groups 1 to 3 hold check boxes and 4 to 6 hold radio buttons, six
    ''' options each, and every option's Tag is group times ten plus its slot. On Load it reads the
    ''' definition arrays and the connection objects, so the host must fill these before showing the
    ''' form. It also loads the store list, sets initial dates or values, and sets each initial
    ''' check through the same change handler, so the host hears those as Chk/Rbn events. Leaving a
    ''' box, or pressing a function key while in one, normalises dates, checks the value, copies
    ''' From to To when flagged, and refreshes the name. _Lost and _Out are raised only while no
    ''' visible box is in error, though F1 and F3 skip that check and set the cancel flag. F1 to F12
    ''' map to 1 to 12, and Shift adds 12.
    ''' </summary>
    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>チェック・ラジオボックスの定義（グループ１つに６項目）</summary>
    Public Structure udtチェックボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm2_Chk As Boolean
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm3_Chk As Boolean
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm5_Chk As Boolean
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm6_Chk As Boolean
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    Public Class Frmプリント範囲
        Inherits System.Windows.Forms.Form

        '------------------------------------------------------------------------------------------
        '   イベント定義（引数は項目番号・オプション番号・ファンクション番号）
        '------------------------------------------------------------------------------------------
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk3chg(ByVal e As Integer)

        Const C_項目MAX As Integer = 30
        Const C_担当者 As Integer = 13

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String = ""
        Public gudtCommandData(5) As udtCommandData
        Public gudtチェックボックス項目Data(4) As udtチェックボックス項目Data
        Public gudtラジオボックス項目Data(4) As udtチェックボックス項目Data
        Public gudt項目Data(C_項目MAX) As udt項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public PblnRbn2_Date_Syori As Boolean
        Public glngIni担当者 As Long
        Public gdtbTenpo As New DataTable()
        Public gdtbRegmf As New DataTable()

        Public WithEvents CntHP As New cntHaedPanel.cntHeadPanel()
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel()

        ' 項目ごとのコントロール（添字は項目番号）
        Private mlbl(C_項目MAX) As Label
        Private mtxtFrom(C_項目MAX) As NnsTextBox.NnsTextBox
        Private mtxtTo(C_項目MAX) As NnsTextBox.NnsTextBox
        Private mlblから(C_項目MAX) As Label
        Private mlblNmFrom(C_項目MAX) As Label
        Private mlblNmTo(C_項目MAX) As Label
        Private mcboFrom(C_項目MAX) As ComboBox
        Private mcboTo(C_項目MAX) As ComboBox
        ' グループ（1～3 チェック、4～6 ラジオ）とオプション
        Private mgbox(6) As GroupBox
        Private mopt(6, 6) As ButtonBase

        Public Sub New()
            Dim fnt As New Font("IPAGothic", 11.0!, FontStyle.Bold)
            Dim fntNm As New Font("IPAGothic", 9.0!)
            KeyPreview = True
            ClientSize = New Size(1012, 694)
            StartPosition = FormStartPosition.CenterScreen
            Text = " "
            BackColor = Color.FromArgb(224, 224, 224)
            CntHP.SetBounds(0, 0, 1012, 96)
            CntFP.SetBounds(0, 596, 1012, 100)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            For ii As Integer = 1 To C_項目MAX
                mlbl(ii) = New Label With {.AutoSize = False, .Font = fnt, .Size = New Size(142, 22), .Visible = False}
                mtxtFrom(ii) = New NnsTextBox.NnsTextBox With {.Font = fnt, .Size = New Size(120, 22), .Tag = ii,
                                                               .NnsSelAll = True, .NnsNextFocus = True, .NnsExitCheck = True, .Visible = False}
                mtxtTo(ii) = New NnsTextBox.NnsTextBox With {.Font = fnt, .Size = New Size(120, 22), .Tag = ii,
                                                             .NnsSelAll = True, .NnsNextFocus = True, .NnsExitCheck = True, .Visible = False}
                mlblから(ii) = New Label With {.Text = "～", .Font = fnt, .Size = New Size(24, 22), .Visible = False}
                mlblNmFrom(ii) = New Label With {.AutoSize = False, .Font = fntNm, .Size = New Size(160, 22), .Visible = False}
                mlblNmTo(ii) = New Label With {.AutoSize = False, .Font = fntNm, .Size = New Size(160, 22), .Visible = False}
                mcboFrom(ii) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Size = New Size(18, 22), .TabStop = False, .Visible = False, .Tag = mtxtFrom(ii)}
                mcboTo(ii) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Size = New Size(18, 22), .TabStop = False, .Visible = False, .Tag = mtxtTo(ii)}
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(ii), mtxtTo(ii)}
                    AddHandler txt.Enter, AddressOf subTxt_Enter
                    AddHandler txt.Leave, AddressOf subTxt_Leave
                    AddHandler txt.TextChanged, AddressOf subTxt_TextChanged
                Next
                AddHandler mcboFrom(ii).SelectionChangeCommitted, AddressOf subCbo_Changed
                AddHandler mcboTo(ii).SelectionChangeCommitted, AddressOf subCbo_Changed
                Controls.AddRange(New Control() {mlbl(ii), mtxtFrom(ii), mcboFrom(ii), mlblから(ii), mtxtTo(ii), mcboTo(ii), mlblNmFrom(ii), mlblNmTo(ii)})
            Next
            For ii As Integer = 1 To 6
                mgbox(ii) = New GroupBox With {.Font = New Font("IPAGothic", 10.0!, FontStyle.Bold), .Visible = False}
                For jj As Integer = 1 To 6
                    If ii <= 3 Then
                        Dim chk As New CheckBox With {.AutoSize = True, .Visible = False}
                        AddHandler chk.CheckedChanged, AddressOf subOpt_Changed
                        mopt(ii, jj) = chk
                    Else
                        Dim rbn As New RadioButton With {.AutoSize = True, .Visible = False}
                        AddHandler rbn.CheckedChanged, AddressOf subOpt_Changed
                        mopt(ii, jj) = rbn
                    End If
                    mopt(ii, jj).Tag = ii * 10 + jj
                    mgbox(ii).Controls.Add(mopt(ii, jj))
                Next
                Controls.Add(mgbox(ii))
            Next
        End Sub

        '------------------------------------------------------------------------------------------
        '   項目コントロール（項目番号：1 店舗 2 年月 3 日付 10 得意先 14 締日 15 レジ 27 振込先店舗）
        '------------------------------------------------------------------------------------------
        Public ReadOnly Property lbl店舗 As Label
            Get
                Return mlbl(1)
            End Get
        End Property
        Public ReadOnly Property txt店舗From As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(1)
            End Get
        End Property
        Public ReadOnly Property txt店舗To As NnsTextBox.NnsTextBox
            Get
                Return mtxtTo(1)
            End Get
        End Property
        Public ReadOnly Property cbo店舗From As ComboBox
            Get
                Return mcboFrom(1)
            End Get
        End Property
        Public ReadOnly Property cbo店舗To As ComboBox
            Get
                Return mcboTo(1)
            End Get
        End Property
        Public ReadOnly Property lbl店舗から As Label
            Get
                Return mlblから(1)
            End Get
        End Property
        Public ReadOnly Property lbl店舗NmFrom As Label
            Get
                Return mlblNmFrom(1)
            End Get
        End Property
        Public ReadOnly Property lbl店舗NmTo As Label
            Get
                Return mlblNmTo(1)
            End Get
        End Property
        Public ReadOnly Property txt年月From As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(2)
            End Get
        End Property
        Public ReadOnly Property txt年月To As NnsTextBox.NnsTextBox
            Get
                Return mtxtTo(2)
            End Get
        End Property
        Public ReadOnly Property lbl日付 As Label
            Get
                Return mlbl(3)
            End Get
        End Property
        Public ReadOnly Property txt日付From As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(3)
            End Get
        End Property
        Public ReadOnly Property txt日付To As NnsTextBox.NnsTextBox
            Get
                Return mtxtTo(3)
            End Get
        End Property
        Public ReadOnly Property cbo日付From As ComboBox
            Get
                Return mcboFrom(3)
            End Get
        End Property
        Public ReadOnly Property lbl得意先 As Label
            Get
                Return mlbl(10)
            End Get
        End Property
        Public ReadOnly Property txt得意先From As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(10)
            End Get
        End Property
        Public ReadOnly Property txt得意先To As NnsTextBox.NnsTextBox
            Get
                Return mtxtTo(10)
            End Get
        End Property
        Public ReadOnly Property lbl得意先NmFrom As Label
            Get
                Return mlblNmFrom(10)
            End Get
        End Property
        Public ReadOnly Property lbl得意先NmTo As Label
            Get
                Return mlblNmTo(10)
            End Get
        End Property
        Public ReadOnly Property lblレポート As Label
            Get
                Return mlbl(14)
            End Get
        End Property
        Public ReadOnly Property txtレポートFrom As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(14)
            End Get
        End Property
        Public ReadOnly Property lblレジ As Label
            Get
                Return mlbl(15)
            End Get
        End Property
        Public ReadOnly Property txtレジFrom As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(15)
            End Get
        End Property
        Public ReadOnly Property cboレジFrom As ComboBox
            Get
                Return mcboFrom(15)
            End Get
        End Property
        Public ReadOnly Property lblレジNmFrom As Label
            Get
                Return mlblNmFrom(15)
            End Get
        End Property
        Public ReadOnly Property lbl店舗１ As Label
            Get
                Return mlbl(27)
            End Get
        End Property
        Public ReadOnly Property txt店舗１From As NnsTextBox.NnsTextBox
            Get
                Return mtxtFrom(27)
            End Get
        End Property
        Public ReadOnly Property lbl店舗１NmFrom As Label
            Get
                Return mlblNmFrom(27)
            End Get
        End Property

        '------------------------------------------------------------------------------------------
        '   チェック・ラジオ（chkグループ_番号、rbnグループ_番号）
        '------------------------------------------------------------------------------------------
        Public ReadOnly Property gbox_chk_3 As GroupBox
            Get
                Return mgbox(3)
            End Get
        End Property
        Public ReadOnly Property gbox_rbn_3 As GroupBox
            Get
                Return mgbox(6)
            End Get
        End Property
        Public ReadOnly Property chk1_1 As CheckBox
            Get
                Return mopt(1, 1)
            End Get
        End Property
        Public ReadOnly Property chk1_2 As CheckBox
            Get
                Return mopt(1, 2)
            End Get
        End Property
        Public ReadOnly Property chk2_1 As CheckBox
            Get
                Return mopt(2, 1)
            End Get
        End Property
        Public ReadOnly Property chk3_1 As CheckBox
            Get
                Return mopt(3, 1)
            End Get
        End Property
        Public ReadOnly Property chk3_2 As CheckBox
            Get
                Return mopt(3, 2)
            End Get
        End Property
        Public ReadOnly Property rbn1_1 As RadioButton
            Get
                Return mopt(4, 1)
            End Get
        End Property
        Public ReadOnly Property rbn1_2 As RadioButton
            Get
                Return mopt(4, 2)
            End Get
        End Property
        Public ReadOnly Property rbn2_2 As RadioButton
            Get
                Return mopt(5, 2)
            End Get
        End Property
        Public ReadOnly Property rbn3_2 As RadioButton
            Get
                Return mopt(6, 2)
            End Get
        End Property

        '------------------------------------------------------------------------------------------
        '   Form_Load：画面定義から項目を配置する（Enabled はホストの設定のまま）
        '------------------------------------------------------------------------------------------
        Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Dim ii As Integer

            glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
            gdtbTenpo = fncTenpo_Table()

            For ii = 1 To C_項目MAX
                subItem_Layout(ii)
            Next

            For ii = 1 To 6
                If ii <= 3 Then
                    subGroup_Layout(ii, gudtチェックボックス項目Data(ii))
                Else
                    subGroup_Layout(ii, gudtラジオボックス項目Data(ii - 3))
                End If
            Next

            ' 初期チェック（フラグ２）はホストのイベントを通して反映する
            For ii = 1 To 6
                Dim udt As udtチェックボックス項目Data = If(ii <= 3, gudtチェックボックス項目Data(ii), gudtラジオボックス項目Data(ii - 3))
                Dim blnChk() As Boolean = {False, udt.mblnchkNm1_Chk, udt.mblnchkNm2_Chk, udt.mblnchkNm3_Chk,
                                           udt.mblnchkNm4_Chk, udt.mblnchkNm5_Chk, udt.mblnchkNm6_Chk}
                For jj As Integer = 1 To 6
                    If blnChk(jj) Then subOpt_Set(mopt(ii, jj), True)
                Next
            Next
        End Sub

        Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
            ' 先頭の入力可能な項目へ
            SelectNextControl(Me, True, True, True, True)
        End Sub

        Private Sub subItem_Layout(ByVal intI As Integer)
            With gudt項目Data(intI)
                Dim blnUse As Boolean = (.mintFlag <> 0 AndAlso .mstrName IsNot Nothing)
                Dim intX As Integer = .mintPosX + 142
                mlbl(intI).Text = .mstrName
                mlbl(intI).Location = New Point(.mintPosX, .mintPosY + 3)
                mtxtFrom(intI).Location = New Point(intX, .mintPosY)
                mcboFrom(intI).Location = New Point(intX + 120, .mintPosY)
                mlblから(intI).Location = New Point(intX + 142, .mintPosY + 3)
                mtxtTo(intI).Location = New Point(intX + 166, .mintPosY)
                mcboTo(intI).Location = New Point(intX + 286, .mintPosY)
                If .mintToTxtFlag = 1 Then
                    mlblNmFrom(intI).Location = New Point(intX, .mintPosY + 24)
                    mlblNmTo(intI).Location = New Point(intX + 166, .mintPosY + 24)
                Else
                    mlblNmFrom(intI).Location = New Point(intX + 142, .mintPosY + 3)
                End If
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                    ' 日付項目は区切り（/）２つ分を加える
                    If .mintNnsMaxByte > 0 Then txt.NnsMaxByte = .mintNnsMaxByte + If(.mintNoteFlag = 2, 2, 0)
                    txt.NnsMaxValue = Math.Max(.mlngInitTo, 99999999L)
                    txt.TabStop = (.mintTabStop = 1)
                Next
                mtxtFrom(intI).TabIndex = .mintIndex * 10 + 1
                mtxtTo(intI).TabIndex = .mintIndex * 10 + 2

                ' 初期値（日付項目は当月）
                If .mintNoteFlag = 2 AndAlso intI = 2 Then
                    mtxtFrom(intI).Text = Format(Now, "yyyy/MM")
                    mtxtTo(intI).Text = Format(Now, "yyyy/MM")
                ElseIf .mintNoteFlag = 2 Then
                    mtxtFrom(intI).Text = Format(Now, "yyyy/MM") & "/01"
                    mtxtTo(intI).Text = Format(Now, "yyyy/MM") & "/" & Format(Date.DaysInMonth(Now.Year, Now.Month), "00")
                Else
                    mtxtFrom(intI).Text = Format(.mlngInitFrom, "0")
                    mtxtTo(intI).Text = Format(.mlngInitTo, "0")
                End If

                mlbl(intI).Visible = blnUse
                mtxtFrom(intI).Visible = blnUse
                mcboFrom(intI).Visible = blnUse AndAlso fncTenpo_Item(intI)
                mlblNmFrom(intI).Visible = blnUse AndAlso (fncTenpo_Item(intI) OrElse intI = 10)
                Dim blnTo As Boolean = blnUse AndAlso .mintToTxtFlag = 1
                mlblから(intI).Visible = blnTo
                mtxtTo(intI).Visible = blnTo
                mcboTo(intI).Visible = blnTo AndAlso fncTenpo_Item(intI)
                mlblNmTo(intI).Visible = blnTo AndAlso (fncTenpo_Item(intI) OrElse intI = 10)

                If fncTenpo_Item(intI) Then
                    For Each cbo As ComboBox In {mcboFrom(intI), mcboTo(intI)}
                        cbo.Items.Clear()
                        For Each row As DataRow In gdtbTenpo.Rows
                            cbo.Items.Add(row("CD").ToString() & " " & row("NM").ToString())
                        Next
                    Next
                End If
                If blnUse Then subName_Disp(intI)
            End With
        End Sub

        Private Sub subGroup_Layout(ByVal intG As Integer, ByVal udt As udtチェックボックス項目Data)
            With udt
                mgbox(intG).Text = .mstrGbxNm
                mgbox(intG).SetBounds(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
                mgbox(intG).Visible = (.mintFlag <> 0)
                mgbox(intG).TabIndex = 900 + intG
                Dim blnFlag() As Boolean = {False, .mblnchkNm1Flag, .mblnchkNm2Flag, .mblnchkNm3Flag, .mblnchkNm4Flag, .mblnchkNm5Flag, .mblnchkNm6Flag}
                Dim intX() As Integer = {0, .mintchkNm1_X, .mintchkNm2_X, .mintchkNm3_X, .mintchkNm4_X, .mintchkNm5_X, .mintchkNm6_X}
                Dim intY() As Integer = {0, .mintchkNm1_Y, .mintchkNm2_Y, .mintchkNm3_Y, .mintchkNm4_Y, .mintchkNm5_Y, .mintchkNm6_Y}
                Dim strNm() As String = {"", .mstrchkNm1, .mstrchkNm2, .mstrchkNm3, .mstrchkNm4, .mstrchkNm5, .mstrchkNm6}
                For jj As Integer = 1 To 6
                    mopt(intG, jj).Text = Trim(strNm(jj))
                    mopt(intG, jj).Location = New Point(intX(jj), intY(jj))
                    mopt(intG, jj).Visible = blnFlag(jj)
                Next
            End With
        End Sub

        Private Shared Function fncTenpo_Item(ByVal intI As Integer) As Boolean
            Return intI = 1 OrElse intI = 15 OrElse intI = 27
        End Function

        '------------------------------------------------------------------------------------------
        '   名称表示（店舗・レジ・得意先）
        '------------------------------------------------------------------------------------------
        Private Sub subName_Disp(ByVal intI As Integer)
            For Each pair As Object() In {New Object() {mtxtFrom(intI), mlblNmFrom(intI)}, New Object() {mtxtTo(intI), mlblNmTo(intI)}}
                Dim strCd As String = CType(pair(0), TextBox).Text
                Dim lbl As Label = CType(pair(1), Label)
                If Not IsNumeric(strCd) Then
                    lbl.Text = ""
                ElseIf intI = 10 Then
                    lbl.Text = fncKyaku_Nm_Get(CLng(strCd))
                ElseIf intI = 15 Then
                    lbl.Text = fncTable_Nm_Get(gdtbRegmf, CLng(strCd))
                ElseIf fncTenpo_Item(intI) Then
                    lbl.Text = fncTable_Nm_Get(gdtbTenpo, CLng(strCd))
                End If
            Next
        End Sub

        Private Function fncTenpo_Table() As DataTable
            Return cls共通処理.clsMaster.fncTable(mcnnMate, "select CD, NM from TENPO where KAISYA = :KAISYA order by CD",
                                               "KAISYA", CLng(gobjCommDB.Xml初期設定.Xml会社))
        End Function

        Private Shared Function fncTable_Nm_Get(ByVal dtb As DataTable, ByVal lngCd As Long) As String
            If dtb Is Nothing OrElse dtb.Columns.Count = 0 Then Return ""
            For Each row As DataRow In dtb.Rows
                If CLng(row("CD")) = lngCd Then Return row("NM").ToString()
            Next
            Return ""
        End Function

        Private Function fncKyaku_Nm_Get(ByVal lngCd As Long) As String
            Dim objKMF As New cls共通処理.clsKMF With {.mcnnMate = mcnnMate, .mobjcommDB = gobjCommDB,
                                                      .mintKaisya = gobjCommDB.Xml初期設定.Xml会社, .mlngCd = lngCd}
            objKMF.fncKmf_Check()
            Return objKMF.mstrKmf_Name
        End Function

        ''' <summary>店舗名称（店舗項目を使わない定義では ""）</summary>
        Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
            If gudt項目Data(1).mintFlag <> 1 Then Return ""
            Return fncTable_Nm_Get(gdtbTenpo, intCd)
        End Function

        ''' <summary>年月（From）の月初を開始日付へ</summary>
        Public Sub subSYyyyMm_To_SDate()
            txt日付From.Text = Replace(txt年月From.Text, "/", "").Insert(4, "/") & "/01"
        End Sub

        ''' <summary>年月（To）の月末を終了日付へ</summary>
        Public Sub subEYyyyMm_To_EDate()
            Dim intYM As Integer = CInt(Replace(txt年月To.Text, "/", ""))
            txt日付To.Text = Format(intYM * 100 + Date.DaysInMonth(intYM \ 100, intYM Mod 100), "0000/00/00")
        End Sub

        '------------------------------------------------------------------------------------------
        '   項目イベント
        '------------------------------------------------------------------------------------------
        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            subTxt_Finish(CType(sender, NnsTextBox.NnsTextBox))
        End Sub

        ''' <summary>項目の入力を確定する（日付の区切り・チェック・コピー・名称、誤りが無ければホストへ _Lost）</summary>
        Private Sub subTxt_Finish(ByVal txt As NnsTextBox.NnsTextBox)
            Dim intI As Integer = CInt(txt.Tag)
            Dim strDate As String = fncDate_Edit(intI, txt.Text)
            If gudt項目Data(intI).mintNoteFlag = 2 AndAlso strDate IsNot Nothing Then txt.Text = strDate
            If fncItem_Err(txt) Then
                subErr_Disp(intI)
            ElseIf txt Is mtxtFrom(intI) AndAlso gudt項目Data(intI).mintCopyFlag = 1 AndAlso txt.Modified Then
                ' コピーフラグ１：入力した From を To へ
                mtxtTo(intI).Text = txt.Text
            End If
            txt.Modified = False
            subName_Disp(intI)
            ' 誤りのある間はホストの変換へ渡さない
            If fncErr_Item() = 0 Then RaiseEvent Frmプリント範囲_Lost(intI)
        End Sub

        Private Sub subErr_Disp(ByVal intI As Integer)
            CntFP.mcntFPstrMsg = Trim(mlbl(intI).Text) & " " & gudt項目Data(intI).mstrMemo1
            CntFP.cntsubFP_Disp(5)
        End Sub

        ''' <summary>表示中の項目に１つでも誤りがあれば mblnERR_On（最初の誤りの項目番号を返す、無ければ 0）</summary>
        Private Function fncErr_Item() As Integer
            mblnERR_On = False
            For ii As Integer = 1 To C_項目MAX
                For Each txtItem As NnsTextBox.NnsTextBox In {mtxtFrom(ii), mtxtTo(ii)}
                    If txtItem.Visible AndAlso fncItem_Err(txtItem) Then
                        mblnERR_On = True
                        Return ii
                    End If
                Next
            Next
            Return 0
        End Function

        ''' <summary>日付項目は区切り付きの日付、その他は範囲内の数値であること（名称に * の無い項目は空でもよい）</summary>
        Private Function fncItem_Err(ByVal txt As NnsTextBox.NnsTextBox) As Boolean
            Dim intI As Integer = CInt(txt.Tag)
            If txt.Text = "" AndAlso Not gudt項目Data(intI).mstrName.Contains("*") Then Return False
            If gudt項目Data(intI).mintNoteFlag = 2 Then
                Dim strDate As String = fncDate_Edit(intI, txt.Text)
                Return strDate Is Nothing OrElse strDate <> txt.Text
            End If
            Return Not IsNumeric(txt.Text) OrElse txt.NnsErrValue
        End Function

        ''' <summary>日付項目の入力（yyyymm・yyyymmdd、区切り付き）を yyyy/mm・yyyy/mm/dd へ（項目２は年月）。日付でなければ Nothing</summary>
        Private Shared Function fncDate_Edit(ByVal intI As Integer, ByVal strText As String) As String
            Dim dte As Date
            Dim strFmt() As String = If(intI = 2, {"yyyyMM", "yyyy/M"}, {"yyyyMMdd", "yyyy/M/d"})
            If Not Date.TryParseExact(strText, strFmt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dte) Then Return Nothing
            Return Format(dte, If(intI = 2, "yyyy/MM", "yyyy/MM/dd"))
        End Function

        Private Sub subCbo_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Dim cbo As ComboBox = CType(sender, ComboBox)
            If cbo.SelectedItem Is Nothing Then Exit Sub
            Dim txt As NnsTextBox.NnsTextBox = CType(cbo.Tag, NnsTextBox.NnsTextBox)
            txt.Text = Split(CStr(cbo.SelectedItem), " ")(0)
            txt.Modified = True
            subName_Disp(CInt(txt.Tag))
            txt.Focus()
        End Sub

        '------------------------------------------------------------------------------------------
        '   チェック・ラジオ：変わる度に（チェック・解除とも）ホストへ
        '------------------------------------------------------------------------------------------
        Private Sub subOpt_Set(ByVal opt As ButtonBase, ByVal blnChk As Boolean)
            If TypeOf opt Is CheckBox Then
                CType(opt, CheckBox).Checked = blnChk
            Else
                CType(opt, RadioButton).Checked = blnChk
            End If
        End Sub

        Private Sub subOpt_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            Dim intOpt As Integer = intTag Mod 10
            Select Case intTag \ 10
                Case 1
                    RaiseEvent Frmプリント範囲_Chk1Chg(intOpt)
                Case 2
                    RaiseEvent Frmプリント範囲_Chk2chg(intOpt)
                Case 3
                    RaiseEvent Frmプリント範囲_Chk3chg(intOpt)
                Case 4
                    RaiseEvent Frmプリント範囲_Rbn1Chg(intOpt)
                Case 5
                    RaiseEvent Frmプリント範囲_Rbn2Chg(intOpt)
                Case 6
                    RaiseEvent Frmプリント範囲_Rbn3Chg(intOpt)
            End Select
        End Sub

        '------------------------------------------------------------------------------------------
        '   ファンクションキー
        '------------------------------------------------------------------------------------------
        ''' <summary>Fkey の使用可否をキーパネルへ反映して表示する</summary>
        Public Sub subFkey_Function()
            For ii As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(ii) = Fkey(ii)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Down(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subFkey_Down(e)
        End Sub

        Private Sub subFkey_Down(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Exit Sub
            ' F1 終了・F3 中止はキャンセル。入力中の項目は離れた時と同じように確定してから
            If intKey = 1 OrElse intKey = 3 Then mblnChk_Cancel = True
            If TypeOf ActiveControl Is NnsTextBox.NnsTextBox Then subTxt_Finish(CType(ActiveControl, NnsTextBox.NnsTextBox))
            Dim intErr As Integer = If(intKey = 1 OrElse intKey = 3, 0, fncErr_Item())
            If intKey = C_担当者 Then
                sub担当者_Input()
            ElseIf intErr > 0 Then
                ' 誤りのある項目が有る間はホストへ渡さない
                subErr_Disp(intErr)
            Else
                RaiseEvent Frmプリント範囲_Out(intKey)
            End If
            ' 開いた画面から戻ったらキーを受ける
            If Visible AndAlso ActiveControl IsNot Nothing Then ActiveControl.Focus()
        End Sub

        ''' <summary>担当者番号の入力（ヘッダー項目８へ表示）</summary>
        Private Sub sub担当者_Input()
            Using frm As New FrmPassWord()
                frm.Text = "担当者"
                frm.lblTitle.Text = "担当者番号を入力してください。"
                frm.txtPassWord.PasswordChar = Nothing
                frm.ShowDialog(Me)
                ' 空・数字以外（-1）はそのまま
                If frm.DialogResult = DialogResult.OK AndAlso frm.mintPassWord >= 0 Then
                    glngIni担当者 = frm.mintPassWord
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
            End Using
        End Sub

    End Class

End Namespace
