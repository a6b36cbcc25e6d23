' Builds the RptMT2201_Out report on Load in one of three ways chosen by gintPrintType: 1 previews
' it, 2 prints it straight away, and 3 exports it to PDF, with each path writing a log line. The
' system date and print sequence number are fetched first because the log lines use that sequence.
' For a preview, an STA background thread hands the report build back to the UI thread through
' Viewer1.Invoke. Shown then removes two viewer toolbar items and adds print (Id 333) and close
' (Id 444) buttons, which F9 and F1 mirror. subPRINT_Go asks for printer settings and prints the
' viewer's document.
Option Explicit On
Option Compare Binary
Public Class mFrmRptPrint

#Region "プリント用変数定義"
    Private Const mstrPGMID As String = "mFrmRptPrint"

#End Region

#Region "フォームロード処理"
    Private Sub mFrmRptPrint_get_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''作成日付・連番取得
        gobjCommDB.pfcGetSysdate() '作成日付取得
        ' This must come before the Select, since every branch logs mintPrintSEQ_999.
        gobjCommDB.pfcGetRrinrSEQ_999() ' 印刷連番取得


        '印刷
        Select Case gintPrintType

            Case 1
                Dim thrPreview As System.Threading.Thread
                ' The thread only marshals subCreateRun onto the UI thread, so Load goes on to log
                ' at once while the report builds there; IsBackground keeps this thread from
                ' holding the process open.
                thrPreview = New System.Threading.Thread(AddressOf Thread1)
                thrPreview.IsBackground = True
                thrPreview.SetApartmentState(System.Threading.ApartmentState.STA)
                thrPreview.Start()
                ' The title has full-width (U+3000) and half-width spaces removed, and the
                ' sequence is zero-padded to eight digits, so 42 is logged as 00000042.
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, ChrW(&H3000), ""), " ", "") & _
                                                          "プレビュー " & _
                                                          ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                                                          ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 2
                Dim mrpt As New RptMT2201_Out()
                Dim flag As Boolean = False
                Viewer1.Document = mrpt.Document

                ' A non-blank gstrPrinterNm replaces the ini printer name; a blank one keeps the
                ' ini value.
                If gstrPrinterNm.Trim = "" Then
                Else
                    gstrIniプリンター = gstrPrinterNm
                End If

                ' No printer name, or the value "NON", takes the same Print(True, True, False)
                ' call that is used when a named printer is not installed.
                If (gstrIniプリンター = "") Or (gstrIniプリンター = "NON") Then
                    mrpt.Run(False)
                    mrpt.Document.Print(True, True, False)
                Else
                    'プリンターが存在するか確認
                    For Each strPri As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        ' Under Option Compare Binary this match is exact and case-sensitive, so
                        ' "Printer" does not match "printer".
                        If strPri = gstrIniプリンター Then
                            mrpt.Document.Printer.PrinterName = gstrIniプリンター
                            mrpt.Run(False)
                            mrpt.Document.Print(False, False, False)
                            flag = True
                            Exit For
                        End If
                    Next
                    ' The name matched no installed printer, so the document prints without a
                    ' printer name being assigned.
                    If flag = False Then
                        mrpt.Run(False)
                        mrpt.Document.Print(True, True, False)
                    End If
                End If

                ' Under Mono a Close is refused while another modal form is active; a dialog result
                ' ends ShowDialog all the same. Load keeps running, so the log line is still written.
                Me.DialogResult = DialogResult.Cancel
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, ChrW(&H3000), ""), " ", "") & _
                                                          "即印字 " & _
                                                          ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                                                          ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))

            Case 3
                ' PDFファイル
                Dim mrpt As New RptMT2201_Out()
                Viewer1.Document = mrpt.Document
                mrpt.Run()
                Try
                    ' The PDF goes to the file name that gobjCommDB keeps for CSV output.
                    PdfExport1.Export(mrpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Catch ex As Exception When TypeOf ex Is IO.IOException Or TypeOf ex Is UnauthorizedAccessException
                    ' A file that cannot be written shows message 23, as a CSV that cannot be written
                    ' shows its message, instead of ending the program.
                    If gobjCommDB.FncGET_MSG(23, 23) Then MsgBox(gobjCommDB.mstrMsg_1)
                End Try
                Me.DialogResult = DialogResult.Cancel
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, ChrW(&H3000), ""), " ", "") & _
                                                          "ＰＤＦ " & _
                                                          ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                                                          ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
        End Select

    End Sub

    Public Delegate Sub CreatereportDelegate()
    Private Sub Thread1()
        ' Invoke blocks this worker thread until subCreateRun has finished on the thread that owns
        ' Viewer1.
        Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub

    Private Sub subCreateRun()
        Dim mrpt As New RptMT2201_Out()
        Viewer1.Document = mrpt.Document
        ' A report of one total page is run with Run(True); any other count uses the parameterless
        ' Run.
        If gintTotalPage = 1 Then
            mrpt.Run(True)
        Else
            mrpt.Run()
        End If

    End Sub


#End Region

#Region "フォームイベント"

    Private Sub rptmFrmRptPrint_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        With Me
            .StartPosition = FormStartPosition.CenterScreen '画面中央表示
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
            .BringToFront()
            .Viewer1.ReportViewer.Zoom = 0.83F

            ' Index 4 is removed before index 2 because removing 2 first would shift the old item
            ' 4 down to index 3.
            .Viewer1.Toolbar.Tools.RemoveAt(4)   '検索機能と区切り文字をはずす
            .Viewer1.Toolbar.Tools.RemoveAt(2)

            Dim Bt6j As New DataDynamics.ActiveReports.Toolbar.Button
            With Bt6j
                .Caption = "F9 印刷"
                .ToolTip = "印刷"
                .ImageIndex = 1
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
                .Id = 333
            End With
            ' The Ids 333 and 444 given to these buttons are the values Viewer1_ToolClick checks.
            .Viewer1.Toolbar.Tools.Insert(20, Bt6j)

            Dim Bt6k As New DataDynamics.ActiveReports.Toolbar.Button
            With Bt6k
                .Caption = "F1 終了"
                .ToolTip = "終了"
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Id = 444
            End With
            .Viewer1.Toolbar.Tools.Insert(2, Bt6k)

        End With
    End Sub

    ''' <summary>
    ''' These keys act only while the viewer has focus: F1 closes the form and F9 prints, matching
    ''' the two added toolbar buttons.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown
        'キーイベント追加

        If e.KeyCode = Keys.F1 Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F9 Then
            'F9 = 印刷処理実行
            Call subPRINT_Go()

        End If
    End Sub

    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick

        If e.Tool.Id = 333 Then     'ＩＤ


            Call subPRINT_Go()

        ElseIf e.Tool.Id = 444 Then      'ＩＤ

            Me.Close()

        End If

    End Sub
#End Region

    Private Sub subPRINT_Go()
        'プリンター設定
        Me.Refresh()
        Dim virPrintDialog As New PrintDialog
        virPrintDialog.Document = Viewer1.Document.Printer
        virPrintDialog.AllowPrintToFile = False 'ファイル印刷不可
        ' For a multi-page document the dialog opens with a page range from 1 to the last page, so
        ' a 5-page report shows 1 to 5; a single page keeps the default range.
        If 1 < Viewer1.Document.Pages.Count Then
            '編集のみ改正する
            virPrintDialog.AllowSomePages = True
            virPrintDialog.PrinterSettings.PrintRange = Printing.PrintRange.SomePages
            virPrintDialog.PrinterSettings.FromPage = 1    '開始ページの初期値設定
            virPrintDialog.PrinterSettings.ToPage = Viewer1.Document.Pages.Count   '終了ページの初期値設定
        End If
        ' Only OK prints and closes the preview; Cancel leaves the form open.
        If virPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            'プレビュー画面の印刷 OK の時だけ
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            Viewer1.Document.Print(False, False, False) ' Printerに渡されたPrinterDialog.PrinterSettingsを利用する
            Me.Cursor = Cursors.Default
            virPrintDialog = Nothing
            Me.Close()

        End If
        virPrintDialog = Nothing

    End Sub


    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub

End Class
