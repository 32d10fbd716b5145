Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section

''' <summary>
''' 帳票出力画面。Report を gintPrintType に従って 1 プレビュー、2 印刷、3 ＰＤＦ出力 する。
''' 同じインスタンスが得意先ごとに表示されるので、処理は表示の度（Load）に行う。
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Public Report As SectionReport
    ''' <summary>True：縦　False：横</summary>
    Public PintTatePrint As Boolean

    Public Sub New()
        Me.Text = "帳票出力"
        Me.ClientSize = New System.Drawing.Size(240, 40)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 表示後に出力して閉じる
        Me.BeginInvoke(New MethodInvoker(AddressOf sub帳票出力))
    End Sub

    Private Sub sub帳票出力()
        Try
            With Report
                ' Set before Run, because PageSize, which the pages are drawn at, depends on the
                ' orientation.
                .Landscape = Not PintTatePrint
                .Run()
                Select Case gintPrintType
                    Case 1  'プレビュー
                        ' Me is passed as the owner, so the preview opens over this form, and
                        ' Me.Close runs only after the preview is closed.
                        .ShowPreview(Me)
                    Case 2  '印刷
                        .Print(gstrPrinterNm)
                    Case 3  'ＰＤＦ
                        Dim pdf As New PdfExport
                        pdf.Export(Report, gobjCommDB.mstrCSV_Write_File_Name)
                End Select
            End With
        Catch ex As Exception
            ' The error is logged under the program ID and then shown. The form still closes
            ' below.
            gobjCommDB.psbログ出力ERR(gstrPGMID, ex.Message, Nothing)
            MsgBox(ex.Message)
        End Try
        Me.Close()
        ' 持ち主を外す（Mono では破棄されないまま Finalize されると持ち主の画面を触って落ちる）
        Me.Owner = Nothing
    End Sub

End Class
