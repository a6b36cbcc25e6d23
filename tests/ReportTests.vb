Imports DataDynamics.ActiveReports

''' <summary>F5 表示, F6 即印字 and F7 ＰＤＦ: the report, its preview, print and PDF file.</summary>
Public Class ReportTests

    ''' <summary>
    ''' The printer queue writes its PDF files into this folder under the user's home.
    ''' </summary>
    Private Shared ReadOnly PdfQueueDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>
    ''' Besides settings, a default definition and the sales rows, it stores a weather entry for
    ''' 20310514, the day CsvTests.Day puts into the date box. The preview head line shows it as 天候
    ''' : 晴れ.
    ''' </summary>
    Public Sub New()
        Run.Settings()
        Run.ScreenDefinition()
        CsvTests.Sales()
        Run.Sql("DELETE FROM EIGYO WHERE YMD = 20310514")
        Run.Sql("INSERT INTO EIGYO VALUES (1, 1, 20310514, '晴れ')")
    End Sub

    ''' <summary>Opens the preview with F5 and returns it once its pages are there.</summary>
    Friend Shared Function Preview(ByVal scr As Frmプリント範囲.mFrmプリント範囲) As Viewer.Viewer
        ' Polls every 200 ms for up to 30 seconds until the viewer's document has pages. On
        ' timeout it still returns the viewer, and the caller's assertions fail instead.
        Run.Key(scr, 5)
        Dim frm = Run.WaitForm(Of MT2201.mFrmRptPrint)()
        Dim vwr = frm.Controls.OfType(Of Viewer.Viewer).Single
        Dim dtEnd As Date = Now.AddSeconds(30)
        Do Until Run.Ui(frm, Function() vwr.Document IsNot Nothing AndAlso vwr.Document.Pages.Count > 0) Or Now > dtEnd
            Threading.Thread.Sleep(200)
        Loop
        Return vwr
    End Function

    Private Shared Sub Tool(ByVal vwr As Viewer.Viewer, ByVal strCaption As String)
        ' The toolbar item is found by its exact caption, so Single throws if there is none or
        ' more than one. The click is queued, so printing or closing does not block the script.
        vwr.BeginInvoke(New MethodInvoker(Sub() vwr.Toolbar.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = strCaption).PerformClick()))
    End Sub

    ''' <summary>Answers Mono's print dialog with its OK (print) button.</summary>
    Private Shared Sub PrintDialogOK()
        ' Takes the first shown Windows Forms form that is not a message box as the print dialog.
        Dim dlg = Run.WaitForm(Function(f) f.GetType.Assembly Is GetType(Form).Assembly AndAlso f.GetType.Name <> "MessageBoxForm", "print dialog")
        Run.Ui(dlg, Sub() dlg.AcceptButton.PerformClick())
    End Sub

    ''' <summary>Waits for the next PDF the printer queue writes and returns its page count.</summary>
    Private Shared Function PrintedPages(ByVal intBefore As Integer) As String
        Dim dtEnd As Date = Now.AddSeconds(60)
        ' Waits up to 60 seconds for more PDF files than counted before, and returns "none" on
        ' timeout so the assertion shows it.
        Do While Not Directory.Exists(PdfQueueDir) OrElse Directory.GetFiles(PdfQueueDir, "*.pdf").Length <= intBefore
            If Now > dtEnd Then Return "none"
            Threading.Thread.Sleep(500)
        Loop
        ' The two-second pause lets the queue finish writing the newest file before pdfinfo reads
        ' its page count.
        Threading.Thread.Sleep(2000)
        Dim strFile As String = Directory.GetFiles(PdfQueueDir, "*.pdf").OrderBy(Function(f) File.GetLastWriteTime(f)).Last
        Return Run.Shell("pdfinfo '" & strFile & "' | grep -E '^Pages:'").Trim
    End Function

    Private Shared Function QueueCount() As Integer
        Return If(Directory.Exists(PdfQueueDir), Directory.GetFiles(PdfQueueDir, "*.pdf").Length, 0)
    End Function

    Private Shared Function Log() As String
        Dim strFile As String = Path.Combine(Run.TempDir, "MATE.log")
        Return If(File.Exists(strFile), File.ReadAllText(strFile, Text.Encoding.GetEncoding("Shift_JIS")), "")
    End Function

    <Fact>
    Public Sub F5_ShowsThePreview_F9PrintsIt_F1ClosesIt()
        ' The log is deleted first, so the match can only find this run's entry.
        If File.Exists(Path.Combine(Run.TempDir, "MATE.log")) Then File.Delete(Path.Combine(Run.TempDir, "MATE.log"))
        Run.Program(AddressOf PreviewScript)
        Assert.Matches("プレビュー ,文書管理連番 :\d{8},担当者 : 1", Log())
    End Sub

    Private Shared Sub PreviewScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Dim vwr = Preview(scr)
        Dim strPage() As String = Run.Ui(vwr, Function() vwr.Document.Lines(0).ToArray)
        Assert.Matches("^PGM-ID :\|バージョン :\|連番 :\|MT2201\|Ver 1.0.0.0\|\d+\|ク ラ ス 別 売 上 一 覧 表\|印字日時 : ", strPage(0))
        Assert.Contains("|1|クラス名称|0|2031/05/14|0|本店|", strPage(1))
        ' 2031/05/14 is a Wednesday, so with the default week start the week range runs from
        ' Sunday 05/11 to Saturday 05/17.
        Assert.Contains("|日売上|2031/05/14|売上点数|売上金額|天候 : 晴れ|構成比|前年比|週売上|2031/05/11-2031/05/17|", strPage(1))
        Assert.Equal("10|紳士服|2|1,000|100.00%|125.00%|5|4,000|100.00%|400.00%|10|10,000|100.00%|500.00%", strPage(2))
        ' The table of contents has one node per store with its classes as children, and the total
        ' group appears as store 99999.
        Assert.Equal("(店舗：1)本店{(クラス：10)紳士服} / (店舗：2)駅前店{(クラス：20)婦人服} / (店舗：3)郊外店{(クラス：30)子供服} / (店舗：99999)店舗合計{(クラス：10)紳士服,(クラス：20)婦人服,(クラス：30)子供服}",
                     Run.Ui(vwr, Function() String.Join(" / ", vwr.TableOfContents.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "{" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)) & "}"))))
        ' The queue is counted before printing, so PrintedPages waits for the file this print
        ' adds.
        Dim intBefore As Integer = QueueCount()
        Tool(vwr, "F9 印刷")
        PrintDialogOK()
        Run.Message(scr)
        Assert.Equal("Pages:           2", PrintedPages(intBefore))
        Assert.Empty(Application.OpenForms.OfType(Of MT2201.mFrmRptPrint))
        vwr = Preview(scr)
        Tool(vwr, "F1 終了")
        Run.Message(scr)
        Assert.Empty(Application.OpenForms.OfType(Of MT2201.mFrmRptPrint))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub F6_PrintsOnThePrinterOfTheSettings()
        Dim intBefore As Integer = QueueCount()
        Run.Program(AddressOf DirectPrintScript)
        Assert.Equal("Pages:           2", PrintedPages(intBefore))
        Assert.Contains("即印字 ,文書管理連番 :", Log())
    End Sub

    Private Shared Sub DirectPrintScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        ' Focus is pinned to the range screen before printing directly. Program gives the keyboard
        ' back to the pointer once the run ends.
        Run.KeepFocus(scr)
        Run.Key(scr, 6)
        Threading.Thread.Sleep(1000)
        Assert.Equal("印刷が終了しました。", Run.Message(scr))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub F7_WritesThePdfFile_ShowsMessage23WhenItCannot_OrMessage22WhenCancelled()
        Run.Program(AddressOf PdfScript)
        Assert.Equal("Pages:           2", Run.Shell("pdfinfo " & Path.Combine(Run.TempDir, "r.pdf") & " | grep -E '^Pages:'").Trim)
        Assert.Contains("ＰＤＦ ,文書管理連番 :", Log())
    End Sub

    Private Shared Sub PdfScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Dim strFile As String = Path.Combine(Run.TempDir, "r.pdf")
        If File.Exists(strFile) Then File.Delete(strFile)
        Run.KeepFocus(scr)
        Run.Key(scr, 7)
        Dim strOffer As String = Run.SaveDialogOffer()
        Assert.StartsWith("クラス別売上一覧表ＰＤＦ書出し|", strOffer)
        Assert.Contains("|クラス別売上一覧表_MT2201.PDF|", strOffer)
        ' The settings wrote TempDir as the CSV path, and the save dialog offers that folder.
        Assert.Equal(Run.TempDir, Run.Ui(scr, Function() scr.gobjCommDB.mstrCSV_Write_Path))
        Run.SaveDialog(strFile)
        Run.Message(scr)
        Assert.True(File.Exists(strFile))
        Run.Key(scr, 7)
        ' No new file can be written under /proc, so the write fails and a message box reports it.
        ' Cancelling the dialog instead gives only a message line.
        Run.SaveDialog("/proc/r.pdf")
        Assert.Equal("ＰＤＦファイルの書出しに失敗しました。", Run.MsgBoxText())
        Run.Key(scr, 7)
        Run.SaveDialog(Nothing)
        Assert.Equal("ファイルが選択されなかったか、書出しに失敗しました。", Run.Message(scr))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub Report_GroupsStores_SumsTheirFooters_ThenTheTotalGroup_WithPageNumbers()
        Run.Program(AddressOf RulesScript)
    End Sub

    Private Shared Sub RulesScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Dim vwr = Preview(scr)
        Dim strPages = Run.Ui(vwr, Function() vwr.Document.Lines.Select(Function(p) p.ToArray).ToArray)
        Assert.Equal(2, strPages.Length)
        ' The first line of each page ends with "頁 :|n|/|2", the page number out of two.
        Assert.EndsWith("|頁 :|1|/|2", strPages(0)(0))
        Assert.EndsWith("|頁 :|2|/|2", strPages(1)(0))
        Assert.StartsWith("店舗コード:   |基準日付:     |クラス:   　|店舗 :|クラス|1|クラス名称|0|2031/05/14|0|本店|～|～|99999|9999|", strPages(0)(1))
        ' Store 1's footer sums its class lines, and store 3 has no sales, so its footer is all
        ' zeros.
        Assert.Equal("1|本店|計|2|1,000|100.00%|125.00%|5|4,000|100.00%|400.00%|10|10,000|100.00%|500.00%", strPages(0)(3))
        Assert.Equal("3|郊外店|計|0|0|0|0|0|0", strPages(0)(9))
        Assert.Contains("|0|店舗合計|", strPages(1)(1))
        ' In the total group each share divides by the total group's own sums: 500 of 1,500 is
        ' 33.33%, 500 of 4,500 is 11.11% and 500 of 10,500 is 4.76%.
        Assert.Equal("20|婦人服|1|500|33.33%|1|500|11.11%|1|500|4.76%", strPages(1)(3))
        Assert.Equal("店舗合計|計|3|1,500|100.00%|166.67%|6|4,500|100.00%|409.09%|11|10,500|100.00%|500.00%", strPages(1)(5))
        Tool(vwr, "F1 終了")
        ' A total group of one line divides by its own total, not by the store before it.
        Run.Sql("INSERT INTO URTZM (YMD, TENPO, CLASS, KOSU, URKEI) VALUES (20310514, 2, 10, 1, 500)")
        ' Limiting classes to 10 leaves one line in the total group, now 1,000 + 500 = 1,500.
        Run.Ui(scr, Sub() scr.txtクラスTo.Text = "10")
        vwr = Preview(scr)
        ' The last non-empty line of the last page is the total group's footer.
        Assert.Equal("店舗合計|計|3|1,500|100.00%|187.50%|6|4,500|100.00%|450.00%|11|10,500|100.00%|525.00%", Run.Ui(vwr, Function() vwr.Document.Lines.Last.Last(Function(l) l <> "")))
        Tool(vwr, "F1 終了")
        Run.Message(scr)
        Run.Key(scr, 1)
    End Sub

End Class
