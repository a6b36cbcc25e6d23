Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program from its own Sub Main in a fresh AppDomain (its module state as at a new
''' start), while a script drives its forms from a second thread the way a user would.
''' </summary>
Public Class Run

    Public Shared ReadOnly BinDir As String = Path.GetDirectoryName(GetType(Run).Assembly.Location)
    Public Shared ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "mt2201-tests")
    Public Shared ReadOnly ScreenFile As String = Path.Combine(BinDir, "INI", "MT2201_ｸﾗｽ売上一覧表.xml")
    Private Shared ReadOnly SettingsFile As String = Path.Combine(BinDir, "INI", "Common.xml")
    Private Shared ReadOnly ShippedFile As String = Path.Combine(BinDir, "INI", "Common.shipped.xml")
    Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Runs the program with the script; fails the test with what the script threw. The domain is
    ''' not unloaded: under Mono, unloading has crashed later domains.
    ''' </summary>
    Public Shared Sub Program(ByVal script As CrossAppDomainDelegate, Optional ByVal intSeconds As Integer = 120)
        Dim dom As AppDomain = AppDomain.CreateDomain("MT2201", Nothing, New AppDomainSetup With {.ApplicationBase = BinDir})
        dom.SetData("script", script)
        dom.DoCallBack(AddressOf StartScript)
        Dim thr As New Thread(Sub()
                                  Try
                                      dom.ExecuteAssembly(Path.Combine(BinDir, "MT2201.exe"))
                                  Catch ex As AppDomainUnloadedException
                                  End Try
                              End Sub)
        thr.SetApartmentState(ApartmentState.STA)
        thr.Start()
        Dim blnEnded As Boolean = thr.Join(intSeconds * 1000)
        Shell("xdotool windowfocus 1") ' the keyboard follows the pointer again (PointerRoot) after KeepFocus
        Dim strError As String = CStr(dom.GetData("error"))
        Assert.True(strError Is Nothing, strError)
        Assert.True(blnEnded, "the program did not end")
    End Sub

    Private Shared Sub StartScript()
        Dim script As CrossAppDomainDelegate = CType(AppDomain.CurrentDomain.GetData("script"), CrossAppDomainDelegate)
        Dim thr As New Thread(Sub()
                                  Try
                                      script()
                                  Catch ex As Exception
                                      AppDomain.CurrentDomain.SetData("error", ex.ToString)
                                      For Each frm As Form In OpenForms()
                                          Try
                                              frm.BeginInvoke(New MethodInvoker(AddressOf frm.Close))
                                          Catch ex2 As InvalidOperationException
                                          End Try
                                      Next
                                  End Try
                              End Sub) With {.IsBackground = True}
        thr.Start()
    End Sub

    Private Shared Function OpenForms() As Form()
        Return Application.OpenForms.Cast(Of Form).ToArray
    End Function

    ''' <summary>Waits for a shown form that matches and lets the UI thread finish what it is doing.</summary>
    Public Shared Function WaitForm(ByVal fnc As Func(Of Form, Boolean), ByVal strWhat As String, Optional ByVal intSeconds As Integer = 30) As Form
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        Do
            For Each frm As Form In OpenForms()
                If frm.Visible AndAlso frm.IsHandleCreated AndAlso fnc(frm) Then
                    Thread.Sleep(300)
                    Try
                        frm.Invoke(New MethodInvoker(Sub() Application.DoEvents()))
                        Return frm
                    Catch ex As InvalidOperationException
                    End Try
                End If
            Next
            If Now > dtEnd Then Throw New TimeoutException("no form: " & strWhat)
            Thread.Sleep(100)
        Loop
    End Function

    Public Shared Function WaitForm(Of T As Form)() As T
        Return DirectCast(WaitForm(Function(f) TypeOf f Is T, GetType(T).Name), T)
    End Function

    ''' <summary>The range screen, once it is up.</summary>
    Public Shared Function Screen() As Frmプリント範囲.mFrmプリント範囲
        Return WaitForm(Of Frmプリント範囲.mFrmプリント範囲)()
    End Function

    Public Shared Function Ui(Of T)(ByVal frm As Control, ByVal fnc As Func(Of T)) As T
        Return DirectCast(frm.Invoke(fnc), T)
    End Function

    Public Shared Sub Ui(ByVal frm As Control, ByVal act As Action)
        frm.Invoke(act)
    End Sub

    ''' <summary>Presses function key n (13–24: Shift+F1–F12) on the range screen without waiting.</summary>
    Public Shared Sub Key(ByVal scr As Frmプリント範囲.mFrmプリント範囲, ByVal intKey As Integer)
        scr.BeginInvoke(New MethodInvoker(Sub() scr.CntFP.cntFkey_Down_Chk(intKey)))
    End Sub

    ''' <summary>Keeps the keyboard focus on the range screen, as a window manager leaves it.</summary>
    Public Shared Sub KeepFocus(ByVal scr As Frmプリント範囲.mFrmプリント範囲)
        Shell("xdotool windowfocus " & Ui(scr, Function() scr.Handle.ToInt64))
    End Sub

    ''' <summary>Waits until the range screen is idle again and returns its message line.</summary>
    Public Shared Function Message(ByVal scr As Frmプリント範囲.mFrmプリント範囲) As String
        Return Ui(scr, Function() scr.CntFP.lblMsg.Text)
    End Function

    ''' <summary>Waits for a message box, answers it with OK and returns its text.</summary>
    Public Shared Function MsgBoxText(Optional ByVal intSeconds As Integer = 30) As String
        Dim frm As Form = WaitForm(Function(f) f.GetType.Name = "MessageBoxForm", "message box", intSeconds)
        Dim strText As String = CStr(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
        Ui(frm, Sub() frm.DialogResult = DialogResult.OK)
        WaitClosed(frm)
        Return strText
    End Function

    ''' <summary>Answers the open save dialog with the file (Nothing: cancel) and returns its title.</summary>
    Public Shared Function SaveDialog(ByVal strFile As String) As String
        Dim frm As Form = WaitForm(Function(f) f.GetType.Name = "DialogForm", "file dialog")
        Dim strTitle As String = frm.Text
        Ui(frm, Sub()
                    Dim buttons As New List(Of Button), boxes As New List(Of ComboBox)
                    FindControls(frm, buttons, boxes)
                    If strFile Is Nothing Then
                        buttons.Find(Function(b) b.Text = "Cancel").PerformClick()
                    Else
                        boxes.Find(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType Is GetType(ComboBox) AndAlso c.Text.Contains(".")).Text = strFile
                        buttons.Find(Function(b) b.Text = "Save").PerformClick()
                    End If
                End Sub)
        WaitClosed(frm)
        Return strTitle
    End Function

    Public Shared Sub WaitClosed(ByVal frm As Form)
        Do While frm.Visible AndAlso Not frm.IsDisposed
            Thread.Sleep(100)
        Loop
    End Sub

    Private Shared Sub FindControls(ByVal ctl As Control, ByVal buttons As List(Of Button), ByVal boxes As List(Of ComboBox))
        For Each c As Control In ctl.Controls
            If TypeOf c Is Button Then buttons.Add(DirectCast(c, Button))
            If TypeOf c Is ComboBox Then boxes.Add(DirectCast(c, ComboBox))
            FindControls(c, buttons, boxes)
        Next
    End Sub

    ''' <summary>The title of the open save dialog and the texts of its boxes.</summary>
    Public Shared Function SaveDialogOffer() As String
        Dim frm As Form = WaitForm(Function(f) f.GetType.Name = "DialogForm", "file dialog")
        Return Ui(frm, Function()
                           Dim buttons As New List(Of Button), boxes As New List(Of ComboBox)
                           FindControls(frm, buttons, boxes)
                           Return frm.Text & "|" & String.Join("|", boxes.ConvertAll(Function(c) c.Text))
                       End Function)
    End Function

    ''' <summary>Writes the settings file: the shipped one with the changes, folders under TempDir.</summary>
    Public Shared Sub Settings(Optional ByVal act As Action(Of clsCommDB.XmlCommon) = Nothing)
        If Not File.Exists(ShippedFile) Then File.Copy(SettingsFile, ShippedFile)
        Dim ser As New XmlSerializer(GetType(clsCommDB.XmlCommon))
        Dim xml As clsCommDB.XmlCommon
        Using sr As New StreamReader(ShippedFile, Shift_JIS)
            xml = DirectCast(ser.Deserialize(sr), clsCommDB.XmlCommon)
        End Using
        Directory.CreateDirectory(TempDir)
        xml.XmlCSV_WRITE_PATH = TempDir
        xml.XmlPDF_PATH = TempDir
        xml.XmlLOG_PATH = TempDir
        If act IsNot Nothing Then act(xml)
        Using sw As New StreamWriter(SettingsFile, False, Shift_JIS)
            ser.Serialize(sw, xml)
        End Using
    End Sub

    Public Shared Function ReadSettings() As clsCommDB.XmlCommon
        Using sr As New StreamReader(SettingsFile, Shift_JIS)
            Return DirectCast(New XmlSerializer(GetType(clsCommDB.XmlCommon)).Deserialize(sr), clsCommDB.XmlCommon)
        End Using
    End Function

    ''' <summary>Writes the screen definition: the program's defaults with the changes.</summary>
    Public Delegate Sub EditScreen(ByRef xml As MT2201.mFrmMT2201.XmlData)

    Public Shared Sub ScreenDefinition(Optional ByVal act As EditScreen = Nothing)
        If File.Exists(ScreenFile) Then File.Delete(ScreenFile)
        If act Is Nothing Then Exit Sub
        Program(Sub() Key(Screen(), 1))
        Dim ser As New XmlSerializer(GetType(MT2201.mFrmMT2201.XmlData))
        Dim xml As MT2201.mFrmMT2201.XmlData
        Using sr As New StreamReader(ScreenFile, Shift_JIS)
            xml = DirectCast(ser.Deserialize(sr), MT2201.mFrmMT2201.XmlData)
        End Using
        act(xml)
        Using sw As New StreamWriter(ScreenFile, False, Shift_JIS)
            ser.Serialize(sw, xml)
        End Using
    End Sub

    ''' <summary>Sets field n (comma separated) of a screen definition record.</summary>
    Public Shared Function Field(ByVal strRecord As String, ByVal intField As Integer, ByVal strValue As String) As String
        Dim strData() As String = Split(strRecord, ",")
        strData(intField) = strValue
        Return Join(strData, ",")
    End Function

    ''' <summary>Runs SQL with @p0, @p1 … on the stand-in database.</summary>
    Public Shared Sub Sql(ByVal strSQL As String, ByVal ParamArray values() As Object)
        Using cnn As New NpgsqlConnection("Host=127.0.0.1;Port=5442;Database=mt2201;Username=mt2201;Password=mt2201")
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the test years' sales (2030–2031) with the given lines: YMD, TENPO, CLASS, KOSU,
    ''' URKEI and optionally BUMON and KISETU; HINBAN is "HB" and the class.
    ''' </summary>
    Public Shared Sub Sales(ByVal ParamArray lines()() As Integer)
        Sql("DELETE FROM URTZM WHERE YMD BETWEEN 20300101 AND 20311231")
        For Each l As Integer() In lines
            Sql("INSERT INTO URTZM (YMD, TENPO, CLASS, KOSU, URKEI, BUMON, KISETU, HINBAN) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 'HB' || @p2)",
                l(0), l(1), l(2), l(3), l(4), If(l.Length > 5, l(5), 0), If(l.Length > 6, l(6), 0))
        Next
    End Sub

    ''' <summary>Runs a shell command and returns what it printed.</summary>
    Public Shared Function Shell(ByVal strCommand As String) As String
        Using prc As Process = Process.Start(New ProcessStartInfo("sh", "-c """ & strCommand & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim strOut As String = prc.StandardOutput.ReadToEnd
            prc.WaitForExit()
            Return strOut
        End Using
    End Function

    ''' <summary>Puts a date into the 基準日付 box.</summary>
    Public Shared Sub SetDate(ByVal scr As Frmプリント範囲.mFrmプリント範囲, ByVal strDate As String)
        Ui(scr, Sub() scr.txt日付From.Text = strDate)
    End Sub

    ''' <summary>Runs F8 and saves the CSV into TempDir; returns its lines.</summary>
    Public Shared Function Csv(ByVal scr As Frmプリント範囲.mFrmプリント範囲) As String()
        Dim strFile As String = Path.Combine(TempDir, "out.csv")
        If File.Exists(strFile) Then File.Delete(strFile)
        Key(scr, 8)
        SaveDialog(strFile)
        Message(scr)
        Return File.ReadAllLines(strFile, Shift_JIS)
    End Function

End Class
