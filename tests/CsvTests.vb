''' <summary>F8 ＣＳＶ: the aggregate of the six periods, its totals and ratios, and the CSV file.</summary>
Public Class CsvTests

    ''' <summary>
    ''' The chosen day is a Wednesday, so its week runs from Sunday 2031/05/11 to Saturday 05/17 and
    ''' its month from 05/01 to 05/31, as the CSV heads expect.
    ''' </summary>
    Public Const Day As String = "2031/05/14"

    Public Sub New()
        ' xUnit builds a new instance for each Fact, so every test first re-applies Run's
        ' settings, screen definition and sales rows.
        Run.Settings()
        Run.ScreenDefinition()
        Sales()
    End Sub

    ''' <summary>
    ''' Store 1, class 10 sells 2/1000 on the day, 5/4000 in the week (adding 05/12) and 10/10000 in
    ''' the month (adding 05/02). The 06/01 row falls outside every period.
    ''' </summary>
    Public Shared Sub Sales()
        ' This year: the day, its week (from Sunday 05/11) and month; last year: 2030/05/14.
        Run.Sales({20310514, 1, 10, 2, 1000, 1, 1}, {20310512, 1, 10, 3, 3000, 2, 1}, {20310502, 1, 10, 5, 6000, 2, 2},
                  {20310514, 2, 20, 1, 500, 1, 3}, {20310601, 1, 10, 9, 9000},
                  {20300514, 1, 10, 4, 800}, {20300513, 1, 10, 1, 200}, {20300501, 1, 10, 1, 1000}, {20300514, 3, 30, 1, 100})
    End Sub

    ''' <summary>
    ''' Store 1 against last year gives day 1000/800 = 125.00, week 4000/(800+200) = 400.00 and
    ''' month 10000/(800+200+1000) = 500.00. Total lines share each period among classes, for
    ''' example day 1000/1500 = 66.67 and month 10000/10500 = 95.24. Store 3 sold only last year, so
    ''' its line is all zeros.
    ''' </summary>
    Private Shared ReadOnly Lines() As String = {
        "1,本店,10,紳士服,2,1000,100.00,125.00,5,4000,100.00,400.00,10,10000,100.00,500.00,",
        "2,駅前店,20,婦人服,1,500,100.00,0.00,1,500,100.00,0.00,1,500,100.00,0.00,",
        "3,郊外店,30,子供服,0,0,0.00,0.00,0,0,0.00,0.00,0,0,0.00,0.00,",
        ",店舗合計,10,紳士服,2,1000,66.67,125.00,5,4000,88.89,400.00,10,10000,95.24,500.00,",
        ",店舗合計,20,婦人服,1,500,33.33,0.00,1,500,11.11,0.00,1,500,4.76,0.00,",
        ",店舗合計,30,子供服,0,0,0.00,0.00,0,0,0.00,0.00,0,0,0.00,0.00,"}

    <Fact>
    Public Sub F8_WritesTheTitle_TheHeads_AndALinePerStoreAndClass_ThenTheTotals()
        ' With XmlCSV_WRITE_Last at 1, the dialog starts in XmlCSV_WRITE_PATHLast. The folder
        ' saved into is expected back in the settings file once the program ends.
        Run.Settings(Sub(x)
                         x.XmlCSV_WRITE_Last = "1"
                         x.XmlCSV_WRITE_PATHLast = Run.TempDir
                     End Sub)
        Run.Program(AddressOf CsvScript)
        Assert.Equal(Path.Combine(Run.TempDir, "last"), Run.ReadSettings().XmlCSV_WRITE_PATHLast)
    End Sub

    Private Shared Sub CsvScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Run.Key(scr, 8)
        Assert.StartsWith("クラス別売上一覧表ＣＳＶ書出し|", Run.SaveDialogOffer())
        Assert.Contains("|クラス別売上一覧表_MT2201.csv|", Run.SaveDialogOffer())
        Assert.Equal(Run.TempDir, Run.Ui(scr, Function() scr.gobjCommDB.mstrCSV_Write_Path))
        Directory.CreateDirectory(Path.Combine(Run.TempDir, "last"))
        Dim strFile As String = Path.Combine(Run.TempDir, "last", "a.csv")
        ' Removes a file left by an earlier run, so the lines read back come from this run alone.
        If File.Exists(strFile) Then File.Delete(strFile)
        Run.SaveDialog(strFile)
        Assert.Equal("ＣＳＶ書出しが終了しました。", Run.Message(scr))
        Dim strLines() As String = File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("クラス別売上一覧表(MT2201)", strLines(0))
        Assert.Equal("店舗,店舗名称,クラス,クラス名称,日売上＿20310514＿売上点数,日売上＿20310514＿売上金額,日売上＿20310514＿構成比,日売上＿20310514＿前年比," &
                     "週売上＿20310511-20310517＿売上点数,週売上＿20310511-20310517＿売上金額,週売上＿20310511-20310517＿構成比,週売上＿20310511-20310517＿前年比," &
                     "月売上＿20310501-20310531＿売上点数,月売上＿20310501-20310531＿売上金額,月売上＿20310501-20310531＿構成比,月売上＿20310501-20310531＿前年比", strLines(1))
        Assert.Equal(Lines, strLines.Skip(2).ToArray)
        ' A second F8 now starts in the folder of the file just saved. Cancelling it keeps that
        ' folder for the settings check after the program closes.
        Run.Key(scr, 8)
        Run.SaveDialogOffer()
        Assert.Equal(Path.Combine(Run.TempDir, "last"), Run.Ui(scr, Function() scr.gobjCommDB.mstrCSV_Write_Path))
        Run.SaveDialog(Nothing)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub OutsideAllStoreMode_TheStoreBoxHoldsThatStore_AndOnlyItIsSummed()
        ' Outside all-store mode the store box is fixed to processing store 2 and disabled, with
        ' only the per-store tick on. So the file holds store 2's line and no totals.
        Run.Settings(Sub(x) x.Xml処理店舗 = "2")
        Run.Program(AddressOf OneStoreScript)
    End Sub

    Private Shared Sub OneStoreScript()
        Dim scr = Run.Screen()
        Assert.Equal("2-2 False True False", Run.Ui(scr, Function() scr.txt店舗From.Text & "-" & scr.txt店舗To.Text & " " & scr.txt店舗From.Enabled & " " & scr.chk1_1.Checked & " " & scr.chk1_2.Checked))
        Run.SetDate(scr, Day)
        Assert.Equal({Lines(1)}, Run.Csv(scr).Skip(2).ToArray)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub CancellingTheDialog_ShowsMessage21_AndWritesNothing()
        Run.Program(AddressOf CancelScript)
    End Sub

    Private Shared Sub CancelScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Run.Key(scr, 8)
        Run.SaveDialog(Nothing)
        Assert.Equal("ＣＳＶファイルが選択されませんでした。", Run.Message(scr))
        ' A cancelled dialog leaves no file name, so nothing can be written.
        Assert.Equal("", Run.Ui(scr, Function() scr.gobjCommDB.mstrCSV_Write_File_Name))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub ADayWithoutSales_ShowsMessage15_AndNoDialog()
        Run.Program(AddressOf NoSalesScript)
    End Sub

    Private Shared Sub NoSalesScript()
        Dim scr = Run.Screen()
        ' No sales fall on 2031/09/14, so F8 stops at the message box and no save dialog opens.
        Run.SetDate(scr, "2031/09/14")
        Run.Key(scr, 8)
        Assert.Equal("該当するデータがありません。", Run.MsgBoxText())
        Run.Message(scr)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.GetType.Name = "DialogForm")
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub PrintStoreTicks_ChooseTheStoreLines_OrTheTotals()
        Run.Program(AddressOf TicksScript)
    End Sub

    Private Shared Sub TicksScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        ' With totals unticked, only the three store lines remain. With only the totals ticked,
        ' only the three total lines remain, and their shares are still taken over all stores.
        Run.Ui(scr, Sub() scr.chk1_2.Checked = False)
        Assert.Equal(Lines.Take(3).ToArray, Run.Csv(scr).Skip(2).ToArray)
        Run.Ui(scr, Sub()
                        scr.chk1_1.Checked = False
                        scr.chk1_2.Checked = True
                    End Sub)
        Assert.Equal(Lines.Skip(3).ToArray, Run.Csv(scr).Skip(2).ToArray)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub ItemsTurnedOn_ShowTheirBoxes_AndNarrowTheSums()
        Run.ScreenDefinition(Sub(ByRef x As MT2201.mFrmMT2201.XmlData)
                                 x.Xml部門 = Run.Field(x.Xml部門, 2, "0001")
                                 x.Xml品番 = Run.Field(Run.Field(x.Xml品番, 2, "0001"), 12, "000000000")
                             End Sub)
        Run.Program(AddressOf ItemsScript)
    End Sub

    Private Shared Sub ItemsScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Assert.True(Run.Ui(scr, Function() scr.txt部門From.Visible And scr.txt部門To.Visible And scr.txt品番From.Visible And Not scr.txt品番to.Visible))
        Run.Ui(scr, Sub()
                        scr.txt部門From.Text = "2"
                        scr.txt部門To.Text = "3"
                        scr.txt品番From.Text = "HB10"
                    End Sub)
        ' Only the 05/12 sale (3, 3000) and the 05/02 sale (5, 6000) pass the narrowed department
        ' and item-number boxes. That gives nothing for the day, 3/3000 for the week and 8/9000
        ' for the month, with the last-year ratios at 0.00.
        Assert.Equal(",店舗合計,10,紳士服,0,0,0.00,0.00,3,3000,100.00,0.00,8,9000,100.00,0.00,", Run.Csv(scr).Last)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub TitleFlag1_ListsEveryClassOfTheMaster_WithZeros()
        Run.ScreenDefinition(Sub(ByRef x As MT2201.mFrmMT2201.XmlData) x.Xmlタイトル = Run.Field(x.Xmlタイトル, 2, "0001"))
        Run.Program(AddressOf AllClassesScript)
    End Sub

    Private Shared Sub AllClassesScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Dim strLines() As String = Run.Csv(scr).Skip(2).ToArray
        ' Every class of the master gets a line even without sales, class 60 with all zeros for
        ' example, so the file holds 24 lines instead of the six of Lines.
        Assert.Equal(4 * 6, strLines.Length)
        Assert.Contains("1,本店,60,バッグ,0,0,0.00,0.00,0,0,0.00,0.00,0,0,0.00,0.00,", strLines)
        Assert.Contains(Lines(0), strLines)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub AStoreAndAClassWithoutAName_AreWrittenWithEmptyNames()
        ' The names are cleared in the shared database and put back in Finally. Later tests still
        ' find the names that Lines expects, even when this one fails.
        Run.Sql("UPDATE TENPO SET NM = NULL WHERE TENPO = 2; UPDATE CLASS SET NM = NULL WHERE CLASS = 20")
        Try
            Run.Program(AddressOf NoNameScript)
        Finally
            Run.Sql("UPDATE TENPO SET NM = '駅前店' WHERE TENPO = 2; UPDATE CLASS SET NM = '婦人服' WHERE CLASS = 20")
        End Try
    End Sub

    Private Shared Sub NoNameScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Assert.Contains("2,,20,,1,500,100.00,0.00,1,500,100.00,0.00,1,500,100.00,0.00,", Run.Csv(scr))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub AShortDateWithoutLeadingZeros_StillFindsLastYearsFigures()
        Run.Program(AddressOf ShortDateScript)
    End Sub

    Private Shared Sub ShortDateScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, Day)
        Dim cul As New Globalization.CultureInfo("ja-JP")
        ' Under a yyyy/M/d short-date pattern, dates format without leading zeros. The expected
        ' 125.00 day ratio still needs last year's 800 to be found.
        cul.DateTimeFormat.ShortDatePattern = "yyyy/M/d"
        Threading.Thread.CurrentThread.CurrentCulture = cul ' the key's work runs in this thread's culture
        Assert.Equal(Lines(0), Run.Csv(scr)(2))
        Run.Key(scr, 1)
    End Sub

End Class
