''' <summary>Free selection (screen definition flag 10): the store dialog at the start, the season field.</summary>
Public Class FreeSelectionTests

    ''' <summary>
    ''' Each test begins with freshly written settings and the sales rows from CsvTests.Sales.
    ''' </summary>
    Public Sub New()
        Run.Settings()
        CsvTests.Sales()
    End Sub

    ''' <summary>
    ''' Ticks the given list indexes on the UI thread, then queues the OK click with BeginInvoke, so
    ''' the script thread goes on without waiting for the click to be handled. Passing no indexes
    ''' confirms an empty selection.
    ''' </summary>
    Private Shared Sub Tick(ByVal frm As Frmプリント範囲.mFrm選択, ByVal ParamArray intItems() As Integer)
        Run.Ui(frm, Sub()
                        For Each i As Integer In intItems
                            frm.lstSel.SetItemChecked(i, True)
                        Next
                    End Sub)
        frm.BeginInvoke(New MethodInvoker(AddressOf frm.btnOK.PerformClick))
    End Sub

    <Fact>
    Public Sub StoreFlag10_OpensTheStoreDialogAtTheStart_AndTheTickedStoresAloneAreSummed()
        ' Puts "0010" into the third comma-separated field of the store record. The second run
        ' below still starts from this edited definition, because ScreenDefinition only runs once
        ' here.
        Run.ScreenDefinition(Sub(ByRef x As MT2201.mFrmMT2201.XmlData) x.Xml店舗 = Run.Field(x.Xml店舗, 2, "0010"))
        Run.Program(AddressOf StoresScript)
        Run.Program(AddressOf NoStoreScript)
    End Sub

    Private Shared Sub StoresScript()
        ' Items 0 and 2 are stores 1 and 3, so the CSV after its two skipped head lines has only
        ' those stores. The 店舗合計 lines repeat store 1's figures because store 2 is left out.
        Tick(Run.WaitForm(Of Frmプリント範囲.mFrm店舗選択)(), 0, 2)
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Assert.Equal({"1,本店,10,紳士服,2,1000,100.00,125.00,5,4000,100.00,400.00,10,10000,100.00,500.00,",
                      "3,郊外店,30,子供服,0,0,0.00,0.00,0,0,0.00,0.00,0,0,0.00,0.00,",
                      ",店舗合計,10,紳士服,2,1000,100.00,125.00,5,4000,100.00,400.00,10,10000,100.00,500.00,",
                      ",店舗合計,30,子供服,0,0,0.00,0.00,0,0,0.00,0.00,0,0,0.00,0.00,"}, Run.Csv(scr).Skip(2).ToArray)
        Run.Key(scr, 1)
    End Sub

    Private Shared Sub NoStoreScript()
        ' With nothing ticked no store is selected, so F8 finds no rows and answers with a message
        ' box instead of a save dialog.
        Tick(Run.WaitForm(Of Frmプリント範囲.mFrm店舗選択)())
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Run.Key(scr, 8)
        Assert.Equal("該当するデータがありません。", Run.MsgBoxText())
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub SeasonFlag10_EnteringTheFieldOpensTheSeasonDialogOnce_AndTheTickedSeasonsNarrowTheSums()
        Run.ScreenDefinition(Sub(ByRef x As MT2201.mFrmMT2201.XmlData) x.Xml季節 = Run.Field(x.Xml季節, 2, "0010"))
        Run.Program(AddressOf SeasonScript)
    End Sub

    Private Shared Sub SeasonScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, CsvTests.Day)
        Assert.Equal("自由選択", Run.Ui(scr, Function() scr.txt季節From.Text))
        ' The focus is queued rather than invoked, so the script can go on to wait for the season
        ' dialog that entering the field opens.
        scr.BeginInvoke(New MethodInvoker(Sub() scr.txt季節From.Focus()))
        Tick(Run.WaitForm(Of Frmプリント範囲.mFrm季節選択)(), 0)
        Run.Message(scr)
        ' Leaving the field and entering it again must not open the dialog a second time. The
        ' one-second sleep gives a wrongly opened dialog time to show before the check.
        Run.Ui(scr, Sub() scr.txtクラスFrom.Focus())
        Run.Ui(scr, Sub() scr.txt季節From.Focus())
        Threading.Thread.Sleep(1000)
        Assert.False(Run.Ui(scr, Function() Application.OpenForms.OfType(Of Frmプリント範囲.mFrm季節選択).Any(Function(f) f.Visible)))
        ' With only season item 0 ticked, the sums narrow to one store line and its total line.
        Assert.Equal({"1,本店,10,紳士服,2,1000,100.00,0.00,5,4000,100.00,0.00,5,4000,100.00,0.00,",
                      ",店舗合計,10,紳士服,2,1000,100.00,0.00,5,4000,100.00,0.00,5,4000,100.00,0.00,"}, Run.Csv(scr).Skip(2).ToArray)
        Dim vwr = ReportTests.Preview(scr)
        ' The preview's second head line carries 自由選択 as the season range.
        Assert.Contains("|自由選択|", Run.Ui(vwr, Function() vwr.Document.Lines(0)(1)))
        Run.Ui(vwr, Sub() vwr.FindForm.Close())
        Run.Message(scr)
        Run.Key(scr, 1)
    End Sub

End Class
