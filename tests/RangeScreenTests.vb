''' <summary>Start, exit, operator, settings password, F3 and the input check of the range screen.</summary>
Public Class RangeScreenTests

    ''' <summary>
    ''' Each test starts from the shipped settings with no screen definition file, so the program
    ''' starts from its defaults.
    ''' </summary>
    Public Sub New()
        Run.Settings()
        Run.ScreenDefinition()
    End Sub

    <Fact>
    Public Sub Start_ShowsTheRangeScreen_AndWritesTheScreenDefinition()
        Run.Program(AddressOf StartScript)
        ' The constructor deleted the definition file, so its presence after the run shows the
        ' program wrote it.
        Assert.True(File.Exists(Run.ScreenFile))
    End Sub

    Private Shared Sub StartScript()
        Dim scr = Run.Screen()
        Dim strHead() As String = Run.Ui(scr, Function() scr.CntHP.mcntHP_NAME)
        Assert.Equal("ク ラ ス 別 売 上 一 覧 表", strHead(0).Trim)
        ' The header array holds the title at index 0 and, after it, program ID, version, store
        ' label and number, terminal label and number, and operator label and number.
        Assert.Equal({"NNS_MATE", "Ver 1.0.0.0", "店舗番号:", "1", "端末番号:", "1", "担当者:", "00001"}, strHead.Skip(1).Take(8).ToArray)
        ' Buttons 1–24 are read, and only visible ones are listed. Keys 13 and 17 are Shift+F1 and
        ' Shift+F5, which is why 担当者 and 設定 appear with F1 and F5 again.
        Dim strKeys As String = Run.Ui(scr, Function() String.Join("|", Enumerable.Range(1, 24).Where(Function(i) scr.CntFP.btnFkey(i).Visible).Select(Function(i) scr.CntFP.btnFkey(i).Text.Replace(vbCrLf, " "))))
        Assert.Equal("F1 終了|F3 中止|F5 表示|F6 即印字|F7 ＰＤＦ|F8 ＣＳＶ|F1  担当者|F5  設定", strKeys)
        Assert.True(Run.Ui(scr, Function() scr.txt店舗From.Visible And scr.txt店舗To.Visible And scr.txt日付From.Visible And Not scr.txt日付To.Visible And scr.txtクラスFrom.Visible And Not scr.txt部門From.Visible))
        Assert.Equal(Format(Now, "yyyy/MM/dd"), Run.Ui(scr, Function() scr.txt日付From.Text))
        Assert.Equal("個別店舗 True 店舗合計 True プリント店舗", Run.Ui(scr, Function() scr.chk1_1.Text & " " & scr.chk1_1.Checked & " " & scr.chk1_2.Text & " " & scr.chk1_2.Checked & " " & scr.chk1_1.Parent.Text))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub OperatorChange_ShowsInTheHeader_AndF1OrTheCloseBoxKeepsItInTheSettings()
        Run.Program(AddressOf OperatorScript)
        ' F1 ends the run with the operator stored in the settings as 00042. The second run closes
        ' the form through its close box and must store 00043 just the same.
        Assert.Equal("00042", Run.ReadSettings().Xml担当者)
        Run.Program(AddressOf CloseBoxScript)
        Assert.Equal("00043", Run.ReadSettings().Xml担当者)
    End Sub

    Private Shared Sub OperatorScript()
        Run.Key(NewOperator(42), 1)
    End Sub

    Private Shared Sub CloseBoxScript()
        Dim scr = NewOperator(43)
        Run.Ui(scr, Sub() scr.Close())
    End Sub

    ''' <summary>
    ''' Shift+F1 (13) opens the password form, and the entered number becomes the operator. Header
    ''' index 8 shows it padded to five digits, 42 → "00042".
    ''' </summary>
    Private Shared Function NewOperator(ByVal intOperator As Integer) As Frmプリント範囲.mFrmプリント範囲
        Dim scr = Run.Screen()
        Run.Key(scr, 13)
        Dim frm = Run.WaitForm(Of cls共通.mFrmPassWord)()
        Run.Ui(frm, Sub()
                        frm.txtPassWord.Text = CStr(intOperator)
                        frm.btnOK.PerformClick()
                    End Sub)
        Run.WaitClosed(frm)
        Assert.Equal(Format(intOperator, "00000"), Run.Ui(scr, Function() scr.CntHP.mcntHP_NAME(8)))
        Return scr
    End Function

    <Fact>
    Public Sub SettingsKey_RefusesAWrongPassword_AndOpensTheSettingsScreenForTheRightOne()
        Run.Program(AddressOf PasswordScript)
    End Sub

    Private Shared Sub PasswordScript()
        Dim scr = Run.Screen()
        ' The two wrong passwords each give the refusal message box, and no settings form may
        ' open. Only the last one, "1234", opens the settings screen.
        For Each strPassWord As String In {"4321", "123456789012", "1234"}
            Run.Key(scr, 17)
            Dim frm = Run.WaitForm(Of cls共通.mFrmPassWord)()
            Run.Ui(frm, Sub()
                            frm.txtPassWord.Text = strPassWord
                            frm.btnOK.PerformClick()
                        End Sub)
            If strPassWord <> "1234" Then
                Assert.Equal("パスワードが違います。処理を終了します。", Run.MsgBoxText())
                ' The message line is read only to wait until the range screen is idle again
                ' before checking the open forms.
                Run.Message(scr)
                Assert.Empty(Application.OpenForms.OfType(Of MT2201.FrmMT2201_設定))
            End If
        Next
        Dim frmSet = Run.WaitForm(Of MT2201.FrmMT2201_設定)()
        Dim cntFP = frmSet.Controls.OfType(Of cntFkeyPanel86.cntFkeyPanel86).Single
        ' The settings form's own function key panel handles F1 and closes that form, leaving the
        ' range screen open.
        Run.Ui(frmSet, Sub() cntFP.cntFkey_Down_Chk(1))
        Run.Message(scr)
        Assert.Empty(Application.OpenForms.OfType(Of MT2201.FrmMT2201_設定))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub F3_RestoresTheInitialValues()
        Run.Program(AddressOf F3Script)
    End Sub

    Private Shared Sub F3Script()
        Dim scr = Run.Screen()
        Run.Ui(scr, Sub()
                        scr.txt店舗From.Text = "2"
                        scr.txtクラスTo.Text = "50"
                        scr.txt日付From.Text = "2020/01/01"
                    End Sub)
        Run.Key(scr, 3)
        ' F3 puts back store 0–99999, today's date and class 0–9999, whatever was typed before.
        Assert.Equal("0-99999 " & Format(Now, "yyyy/MM/dd") & " 0-9999", Run.Ui(scr, Function() scr.txt店舗From.Text & "-" & scr.txt店舗To.Text & " " & scr.txt日付From.Text & " " & scr.txtクラスFrom.Text & "-" & scr.txtクラスTo.Text))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub F5WithADateThatIsNoDate_ShowsMessage17_AndRunsNothing()
        Run.Program(AddressOf NoDateScript)
    End Sub

    Private Shared Sub NoDateScript()
        Dim scr = Run.Screen()
        Run.SetDate(scr, "2026/13/45")
        Run.Key(scr, 5)
        Assert.Equal("入力内容にエラーがあります。訂正してください。", Run.Message(scr))
        Assert.Equal(1, Application.OpenForms.Count - 1)
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub InputCheck_RefusesNoNumbersRangesAndFromAboveTo_UntilMended()
        Run.Program(AddressOf InputCheckScript)
    End Sub

    Private Shared Sub InputCheckScript()
        Dim scr = Run.Screen()
        ' Each case holds store from, store to, date and the expected message. The check runs
        ' directly on the UI thread, so the message and error flag are read in the same call. A
        ' nonempty message must come with the flag True; the last, valid case expects an empty
        ' message with False.
        For Each c As String() In {({"x", "99999", "2026/12/10", "店舗コード：数字を入力してください。"}),
                                   ({"0", "100000", "2026/12/10", "店舗コード：0～99999の範囲で入力してください。"}),
                                   ({"5", "3", "2026/12/10", "店舗コード：開始が終了を超えています。"}),
                                   ({"0", "99999", "20261310", "基準日付：日付を入力してください。"}),
                                   ({"3", "5", "20261210", ""})}
            Assert.Equal(c(3) & " " & (c(3) <> ""), Run.Ui(scr, Function()
                                                                    scr.txt店舗From.Text = c(0)
                                                                    scr.txt店舗To.Text = c(1)
                                                                    scr.txt日付From.Text = c(2)
                                                                    scr.Fnc入力チェック()
                                                                    Return scr.CntFP.lblMsg.Text & " " & scr.mblnERR_On
                                                                End Function))
        Next
        ' The valid case's "20261210" is left in the box reformatted as "2026/12/10".
        Assert.Equal("2026/12/10", Run.Ui(scr, Function() scr.txt日付From.Text))
        Run.Key(scr, 1)
    End Sub

    <Fact>
    Public Sub BrokenScreenDefinition_ShowsMessage90_AndCloses()
        ' The truncated XML cannot be deserialized, so the program shows its message box and ends
        ' without the range screen.
        File.WriteAllText(Run.ScreenFile, "<XmlData><broken")
        Run.Program(Sub() Assert.Equal("画面定義ファイルが読めません。処理を終了します。", Run.MsgBoxText()))
    End Sub

    <Fact>
    Public Sub DatabaseDown_ShowsTheMessage_AndEnds()
        ' The connection string points at port 1, so the connection to the database fails.
        Run.Settings(Sub(x) x.Xmlオラクル = "Host=127.0.0.1;Port=1;Database=mt2201;Username=mt2201;Password=mt2201")
        ' The program runs as its own mono process here, and the test only sees its windows
        ' through xdotool and xwininfo.
        Using prc As Process = Process.Start(New ProcessStartInfo("mono", "MT2201.exe") With {.WorkingDirectory = Run.BinDir, .UseShellExecute = False})
            ' Waits for the message box, the program's shown window named MT2201.
            For i As Integer = 1 To 60
                Threading.Thread.Sleep(500)
                If Run.Shell("xdotool search --onlyvisible --name '^MT2201$'") <> "" Then Exit For
            Next
            Threading.Thread.Sleep(1000)
            Assert.False(prc.HasExited)
            ' While the message box is up, the range screen's title must not be among the windows.
            ' Return then answers the box, and the process has 10 seconds to exit.
            Dim strWindows As String = Run.Shell("xwininfo -root -tree")
            Assert.DoesNotContain("クラス別売上一覧表", strWindows)
            Run.Shell("xdotool key Return")
            Assert.True(prc.WaitForExit(10000))
        End Using
    End Sub

End Class
