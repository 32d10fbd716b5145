' Stand-in for the maker's shared settings/database helper (clsCommDB): reads and writes the
' settings file INI\初期設定.xml (Shift_JIS), opens the database, reads its clock and messages,
' writes the error log and the CSV files with their save dialog.
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    ''' <summary>初期設定.xml の内容（要素名＝項目名）</summary>
    Public Class Xml初期設定Data
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "1"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "1"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "0"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public XmlTotalPage As String = "0"
    End Class

    Public Class mclsCommDB

        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly serializer As New System.Xml.Serialization.XmlSerializer(GetType(Xml初期設定Data))

        Public mstrPATH As String = ""
        Public gintSYS_TYPE As Integer = 0
        Public mstrSYSTEM_DIR As String = ""
        Public Xml初期設定 As New Xml初期設定Data()
        Public mcnnMate As New OracleConnection()

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private Function fnc初期設定_File() As String
            Return System.IO.Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        '-------------------------------------------------------------------------------
        '　機能　：　共通開始（初期設定.xml の読込み）
        Public Function pfc共通開始(ByVal objPara As Object) As Boolean
            Try
                Using sr As New System.IO.StreamReader(fnc初期設定_File(), Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(sr), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '-------------------------------------------------------------------------------
        '　機能　：　共通終了（初期設定.xml の書き戻し）
        Public Sub psb共通終了()
            Using sw As New System.IO.StreamWriter(fnc初期設定_File(), False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        '-------------------------------------------------------------------------------
        '　機能　：　データベース接続（閉じた後も同じ接続オブジェクトを開き直す）
        Public Function pfcDBOpen() As Boolean
            Try
                If mcnnMate.State <> ConnectionState.Closed Then mcnnMate.Close()
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '-------------------------------------------------------------------------------
        '　機能　：　システム日付・時間の取得（データベースの時計）
        Public Sub pfcGetSysdate()
            Dim cmd As New OracleCommand("select to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
            Dim dr As OracleDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                mintSYSDATE = CInt(dr(0))
                mintSYSDATE_Time = CInt(dr(1))
            End If
            dr.Close()
        End Sub

        '-------------------------------------------------------------------------------
        '　機能　：　複数税率（会社の税マスタに税コードが複数あれば 1）
        Public ReadOnly Property MultipleTax As Integer
            Get
                Dim cmd As New OracleCommand("select count(distinct TAXCD) from TAXMF where KAISYA = :KAISYA", mcnnMate)
                cmd.Parameters.Add("KAISYA", OracleDbType.Int32).Value = Xml初期設定.Xml会社
                Return If(CLng(cmd.ExecuteScalar()) > 1, 1, 0)
            End Get
        End Property

        '-------------------------------------------------------------------------------
        '　機能　：　メッセージ取得（mstrMsg_1 へ）
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Try
                Dim cmd As New OracleCommand("select MSG from MSGMF where MSGNO = :MSGNO", mcnnMate)
                cmd.Parameters.Add("MSGNO", OracleDbType.Int32).Value = intFrom
                Dim objMsg As Object = cmd.ExecuteScalar()
                If objMsg Is Nothing OrElse IsDBNull(objMsg) Then Return False
                mstrMsg_1 = CStr(objMsg)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '-------------------------------------------------------------------------------
        '　機能　：　エラーログ出力
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strMsg As String, ByVal objEx As Object)
            Try
                Dim strDir As String = Xml初期設定.XmlLOG_PATH
                If strDir = "" Then strDir = mstrPATH
                System.IO.Directory.CreateDirectory(strDir)
                System.IO.File.AppendAllText(System.IO.Path.Combine(strDir, strPGMID & "_ERR.log"),
                    Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strMsg & vbCrLf, Shift_JIS)
            Catch ex As Exception
            End Try
        End Sub

        '-------------------------------------------------------------------------------
        '　機能　：　ＣＳＶ（ＰＤＦ）書出しファイル指定
        '　状態　：　0 指定 1 キャンセル 2 拡張子違い 9 エラー
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog()
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.AddExtension = False
                    dlg.OverwritePrompt = False
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                If UCase(System.IO.Path.GetExtension(mstrCSV_Write_File_Name)) <> UCase(mstrCSV_Write_Filter_Chk) Then
                    mintCSV_Write_Status = 2
                    Exit Sub
                End If
                mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        '-------------------------------------------------------------------------------
        '　機能　：　ＣＳＶ１行書出し（blnAppend = False で新規）
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using sw As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(strText)
                    If Not strText.EndsWith(vbCrLf) Then sw.Write(vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, ex.Message, ex)
                Return False
            End Try
        End Function

    End Class

End Namespace
