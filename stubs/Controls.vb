' Stand-ins for the maker's shared controls: NnsTextBox (a TextBox with input rules), the
' header panel cntHeadPanel and the function-key panel cntFkeyPanel. The "86" names are the same
' controls under other names.

Namespace NnsTextBox

    ''' <summary>入力テキストボックス（バイト数・全選択・Enter で次項目・範囲チェック）</summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public Enum CHAR_MODE
            全て
            数字
            英数字
        End Enum

        Public Enum USE_MODE
            全角
            半角
        End Enum

        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = 99999999D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus Then
                e.Handled = True
                e.SuppressKeyPress = True
                If FindForm() IsNot Nothing Then FindForm().SelectNextControl(Me, True, True, True, True)
                Exit Sub
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ' バイト数（Shift_JIS）を超える入力は受け付けない
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                Dim strNew As String = Text.Remove(SelectionStart, SelectionLength) & e.KeyChar
                If Shift_JIS.GetByteCount(strNew) > NnsMaxByte Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ' 値が変わる度に数値の範囲をチェックする（範囲外は NnsErrValue = True）。離れる時も、キーで確定する時も最新
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If NnsExitCheck AndAlso IsNumeric(Replace(Text, "/", "")) Then
                Dim dblValue As Double = CDbl(Replace(Text, "/", ""))
                NnsErrValue = (dblValue < NnsMinValue OrElse dblValue > NnsMaxValue)
            Else
                NnsErrValue = False
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class

End Namespace

Namespace cntHaedPanel

    ''' <summary>ヘッダーパネル（1 行目タイトル、2 行目 PGMID・版、3 行目 店舗・端末・担当者）</summary>
    Public Class cntHeadPanel
        Inherits System.Windows.Forms.Panel

        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label

        Public Sub New()
            BackColor = Color.Navy
            Dim fnt As New Font("IPAGothic", 10.0!, FontStyle.Bold)
            For ii As Integer = 0 To 11
                mlbl(ii) = New Label With {.AutoSize = True, .ForeColor = Color.White, .Font = fnt, .BackColor = Color.Transparent}
                Controls.Add(mlbl(ii))
            Next
            mlbl(0).Font = New Font("IPAGothic", 18.0!, FontStyle.Bold)
            mlbl(0).Location = New Point(12, 8)
            mlbl(1).Location = New Point(12, 48)
            mlbl(2).Location = New Point(110, 48)
            mlbl(11).Location = New Point(560, 48)
            For ii As Integer = 3 To 10
                mlbl(ii).Location = New Point(300 + (ii - 3) * 70, 70)
            Next
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For ii As Integer = 0 To 11
                mcntHP_NAME(ii) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For ii As Integer = 0 To 11
                mlbl(ii).Text = mcntHP_NAME(ii)
            Next
            ' ３行目は右寄せで横に並べる
            Dim intX As Integer = Math.Max(300, Width - 430)
            For ii As Integer = 3 To 8
                mlbl(ii).Location = New Point(intX, 48)
                intX += mlbl(ii).PreferredWidth + 4
            Next
        End Sub
    End Class

End Namespace

Namespace cntHaedPanel86
    Public Class cntHeadPanel86
        Inherits cntHaedPanel.cntHeadPanel
    End Class
End Namespace

Namespace cntFkeyPanel

    ''' <summary>ファンクションキーパネル（F1～F12・Shift+F1～F12 の 24 キー、メッセージ、進捗バー）</summary>
    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.Panel

        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Private mbtn(24) As Button
        Private mlblMsg As Label
        Private mPbar As ProgressBar

        Public Sub New()
            BackColor = Color.Gainsboro
            Dim fnt As New Font("IPAGothic", 8.0!)
            For ii As Integer = 1 To 24
                mbtn(ii) = New cntFkeyButton With {.Font = fnt, .Tag = ii, .TabStop = False, .Visible = False,
                                            .Size = New Size(60, 34), .FlatStyle = FlatStyle.Flat}
                AddHandler mbtn(ii).Click, AddressOf subBtn_Click
                Controls.Add(mbtn(ii))
            Next
            mlblMsg = New Label With {.AutoSize = False, .Font = New Font("IPAGothic", 10.0!, FontStyle.Bold),
                                      .ForeColor = Color.Blue, .Location = New Point(4, 2), .Size = New Size(600, 18)}
            mPbar = New ProgressBar With {.Location = New Point(620, 2), .Size = New Size(160, 16)}
            Controls.Add(mlblMsg)
            Controls.Add(mPbar)
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For ii As Integer = 0 To 24
                mcntFPintF_FUNC(ii) = False
                mcntFPstrL_NAME(ii) = ""
                mcntFPstrB_NAME(ii) = ""
                mcntFPcolBColor(ii) = Color.WhiteSmoke
                mcntFPcolFColor(ii) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>表示（1 キー、5 メッセージ、6 進捗バー）</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    Dim intW As Integer = Math.Max(40, (Width - 16) \ 12)
                    For ii As Integer = 1 To 24
                        With mbtn(ii)
                            .Size = New Size(intW - 4, 34)
                            .Location = New Point(4 + ((ii - 1) Mod 12) * intW, 22 + ((ii - 1) \ 12) * 36)
                            .Text = mcntFPstrL_NAME(ii) & vbCrLf & mcntFPstrB_NAME(ii)
                            .BackColor = mcntFPcolBColor(ii)
                            .ForeColor = mcntFPcolFColor(ii)
                            .Visible = mcntFPintF_FUNC(ii)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    mPbar.Maximum = Math.Max(0, mcntFPintPbar(0))
                    mPbar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mPbar.Maximum))
                    mPbar.Refresh()
            End Select
        End Sub

        ''' <summary>押下されたキーが使用可能なら cntFkey_Down を発生させる</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
        End Sub

        ''' <summary>キーはフォーカスを取らない（入力中の項目はキーの処理で確定する）</summary>
        Private Class cntFkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class
    End Class

End Namespace

Namespace cntFkeyPanel86
    Public Class cntFkeyPanel86
        Inherits cntFkeyPanel.cntFkeyPanel
    End Class
End Namespace
