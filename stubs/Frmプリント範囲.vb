' Stand-in for the maker's shared range entry screen Frmプリント範囲: the screen the user works in
' (mFrmプリント範囲), laid out from the screen definition the program hands it, with its input check,
' function keys and events, and the free selection dialogs for stores, departments, suppliers,
' makers and seasons.
Imports System.Reflection

Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits Form

        Public Structure Command項目
            Dim mstrConnand As String
        End Structure

        ''' <summary>A group box with up to eight check boxes (or radio buttons).</summary>
        Public Structure チェックボックス項目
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
            Dim mblnchkNm7Flag As Boolean
            Dim mintchkNm7_X As Integer
            Dim mintchkNm7_Y As Integer
            Dim mstrchkNm7 As String
            Dim mblnchkNm7_Chk As Boolean
            Dim mblnchkNm8Flag As Boolean
            Dim mintchkNm8_X As Integer
            Dim mintchkNm8_Y As Integer
            Dim mstrchkNm8 As String
            Dim mblnchkNm8_Chk As Boolean
        End Structure

        ''' <summary>One From/To item of the screen definition.</summary>
        Public Structure 項目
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
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To, txt分類From, _
            txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To, _
            txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo, txt委託From, txt委託To, _
            txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, _
            txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To, txt年月日２From, txt年月日２To, txt年月日３From, _
            txt年月日３To, txt年月日４From, txt年月日４To As NnsTextBox.NnsTextBox
        Public lbl年月 As Label
        Public chk1_1, chk1_2 As CheckBox
        Public Fkey(24) As Boolean

        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public gdtbTenpo As New DataTable
        Public gdtbClass As New DataTable
        Public mcnnMate As OracleClient.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public glngIni担当者 As Long
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public mstr画面定義_File As String

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択

        ''' <summary>Item names in gudt項目Data order; the boxes are txt{name}From and txt{name}To.</summary>
        Private Shared ReadOnly mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", "商品",
            "得意先", "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}
        ''' <summary>The items that offer free selection, in the order of their codes 101–105.</summary>
        Private Shared ReadOnly mint自由選択項目() As Integer = {1, 6, 7, 8, 19}
        Private ReadOnly mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
        Private ReadOnly mlblItem(23), mlblKara(23) As Label
        ''' <summary>Group boxes: 1–2 the check groups, 3–5 the radio groups, each with eight buttons.</summary>
        Private ReadOnly mgbx(5) As GroupBox
        Private ReadOnly mbtn(5, 8) As ButtonBase
        Private ReadOnly mdic初期値 As New Dictionary(Of TextBox, String)

        Public Sub New()
            Text = "プリント範囲"
            KeyPreview = True
            StartPosition = FormStartPosition.CenterScreen
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            ClientSize = New Size(1010, 680)
            CntHP.Width = 1010
            CntFP.Location = New Point(0, 580)
            Controls.AddRange(New Control() {CntHP, CntFP})
            For i As Integer = 1 To 23
                mlblItem(i) = New Label With {.AutoSize = True, .Visible = False}
                mlblKara(i) = New Label With {.Text = "～", .AutoSize = True, .Visible = False}
                mtxtFrom(i) = FncNewBox(i, "txt" & mstr項目名(i) & "From")
                mtxtTo(i) = FncNewBox(i, "txt" & mstr項目名(i) & "To")
                Controls.AddRange(New Control() {mlblItem(i), mlblKara(i)})
            Next
            lbl年月 = mlblItem(2)
            For g As Integer = 1 To 5
                mgbx(g) = New GroupBox With {.Visible = False}
                For n As Integer = 1 To 8
                    Dim intG As Integer = g, intN As Integer = n
                    If g <= 2 Then
                        Dim chk As New CheckBox With {.AutoSize = True, .Name = "chk" & g & "_" & n}
                        AddHandler chk.CheckedChanged, Sub() subChkChg(intG, intN)
                        mbtn(g, n) = chk
                    Else
                        Dim rbn As New RadioButton With {.AutoSize = True, .Name = "rbn" & (g - 2) & "_" & n}
                        AddHandler rbn.CheckedChanged, Sub() If rbn.Checked Then subChkChg(intG, intN)
                        mbtn(g, n) = rbn
                    End If
                    mgbx(g).Controls.Add(mbtn(g, n))
                Next
                Controls.Add(mgbx(g))
            Next
            chk1_1 = DirectCast(mbtn(1, 1), CheckBox)
            chk1_2 = DirectCast(mbtn(1, 2), CheckBox)
        End Sub

        Private Function FncNewBox(ByVal intItem As Integer, ByVal strName As String) As NnsTextBox.NnsTextBox
            Dim txt As New NnsTextBox.NnsTextBox With {.Name = strName, .Visible = False}
            GetType(mFrmプリント範囲).GetField(strName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).SetValue(Me, txt)
            AddHandler txt.Enter, Sub() subGot(intItem)
            AddHandler txt.Leave, Sub()
                                      Fnc入力チェック()
                                      RaiseEvent Frmプリント範囲_Lost(intItem)
                                  End Sub
            AddHandler txt.TextChanged, Sub() RaiseEvent Frmプリント範囲_Txtchg(intItem)
            Controls.Add(txt)
            Return txt
        End Function

        Private Sub subChkChg(ByVal intGroup As Integer, ByVal intNo As Integer)
            Select Case intGroup
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(intNo)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(intNo)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn1Chg(intNo)
                Case 4 : RaiseEvent Frmプリント範囲_Rbn2Chg(intNo)
                Case 5 : RaiseEvent Frmプリント範囲_Rbn3Chg(intNo)
            End Select
        End Sub

        ''' <summary>Loads the masters and lays the screen out from the definition.</summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            Dim int処理店舗 As Integer = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            gdtbTenpo = FncMaster(mcnnMate, "TENPO", CInt(gobjCommDB.Xml初期設定.Xml会社))
            gdtbClass = FncMaster(mcnnMate, "CLASS", CInt(gobjCommDB.Xml初期設定.Xml会社))
            For i As Integer = 1 To 23
                sub項目配置(i)
            Next
            For g As Integer = 1 To 5
                subGroup配置(g, If(g <= 2, gudtチェックボックス項目Data(g), gudtラジオボックス項目Data(g - 2)))
            Next
            If int処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(int処理店舗)
                txt店舗To.Text = CStr(int処理店舗)
                txt店舗From.Enabled = False
                txt店舗To.Enabled = False
            End If
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
            For i As Integer = 1 To 23
                mdic初期値(mtxtFrom(i)) = mtxtFrom(i).Text
                mdic初期値(mtxtTo(i)) = mtxtTo(i).Text
            Next
        End Sub

        ''' <summary>The company's rows of a master (code, NM), keyed on the code.</summary>
        Friend Shared Function FncMaster(ByVal cnn As OracleClient.OracleConnection, ByVal strTable As String, ByVal intKaisya As Integer) As DataTable
            Dim dtb As DataTable = cnn.Query("SELECT " & strTable & ", NM FROM " & strTable & " WHERE KAISYA = @p0 ORDER BY 1", intKaisya)
            dtb.PrimaryKey = New DataColumn() {dtb.Columns(0)}
            Return dtb
        End Function

        Private Function FncFree(ByVal intItem As Integer) As Boolean
            Return gudt項目Data(intItem).mintFlag = 10 Or gudt項目Data(intItem).mintFlag = 11
        End Function

        ''' <summary>Flag 1: name, From box and (ToTxtFlag 1) To box; flag 10/11: a free selection field.</summary>
        Private Sub sub項目配置(ByVal i As Integer)
            With gudt項目Data(i)
                Dim blnShow As Boolean = .mintFlag = 1 Or FncFree(i)
                Dim intWidth As Integer = If(.mintNoteFlag = 2, 10, Math.Max(.mintNnsMaxByte, 2)) * 9 + 12
                mlblItem(i).Text = .mstrName.Trim
                mlblItem(i).Location = New Point(.mintPosX, .mintPosY + 4)
                mtxtFrom(i).SetBounds(.mintPosX + 130, .mintPosY, If(FncFree(i), 100, intWidth), 22)
                mlblKara(i).Location = New Point(.mintPosX + 136 + intWidth, .mintPosY + 4)
                mtxtTo(i).SetBounds(.mintPosX + 160 + intWidth, .mintPosY, intWidth, 22)
                mtxtFrom(i).TabIndex = .mintIndex * 2
                mtxtTo(i).TabIndex = .mintIndex * 2 + 1
                If .mintNoteFlag = 2 Then
                    mtxtFrom(i).Text = Format(Now, "yyyy/MM/dd")
                    mtxtTo(i).Text = mtxtFrom(i).Text
                ElseIf i = 16 Then
                    mtxtFrom(i).Text = .mstrInitFrom.Trim
                    mtxtTo(i).Text = .mstrInitTo
                Else
                    mtxtFrom(i).Text = CStr(.mlngInitFrom)
                    mtxtTo(i).Text = CStr(.mlngInitTo)
                End If
                If FncFree(i) Then
                    mtxtFrom(i).Text = "自由選択"
                    mtxtFrom(i).ReadOnly = True
                End If
                mlblItem(i).Visible = blnShow
                mtxtFrom(i).Visible = blnShow
                mtxtTo(i).Visible = .mintFlag = 1 And .mintToTxtFlag = 1
                mlblKara(i).Visible = mtxtTo(i).Visible
            End With
        End Sub

        Private Sub subGroup配置(ByVal g As Integer, ByVal udt As チェックボックス項目)
            Dim obj As Object = udt
            mgbx(g).Text = udt.mstrGbxNm
            mgbx(g).Bounds = New Rectangle(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
            mgbx(g).Visible = udt.mintFlag = 1
            For n As Integer = 1 To 8
                mbtn(g, n).Visible = CBool(FncField(obj, "mblnchkNm" & n & "Flag"))
                mbtn(g, n).Location = New Point(CInt(FncField(obj, "mintchkNm" & n & "_X")), CInt(FncField(obj, "mintchkNm" & n & "_Y")))
                mbtn(g, n).Text = CStr(FncField(obj, "mstrchkNm" & n))
                If g <= 2 Then
                    DirectCast(mbtn(g, n), CheckBox).Checked = CBool(FncField(obj, "mblnchkNm" & n & "_Chk"))
                Else
                    DirectCast(mbtn(g, n), RadioButton).Checked = CBool(FncField(obj, "mblnchkNm" & n & "_Chk"))
                End If
            Next
        End Sub

        Private Shared Function FncField(ByVal obj As Object, ByVal strName As String) As Object
            Return GetType(チェックボックス項目).GetField(strName).GetValue(obj)
        End Function

        ''' <summary>
        ''' Shows the item's memo and raises Got with the item index; a free selection field raises
        ''' its code (101–105) instead and opens 102–104, which the program does not open itself.
        ''' </summary>
        Private Sub subGot(ByVal i As Integer)
            CntFP.mcntFPstrMsg = gudt項目Data(i).mstrMemo1.Trim
            CntFP.cntsubFP_Disp(5)
            If Not FncFree(i) Then
                RaiseEvent Frmプリント範囲_Got(i)
                Exit Sub
            End If
            Dim intCode As Integer = 101 + Array.IndexOf(mint自由選択項目, i)
            RaiseEvent Frmプリント範囲_Got(intCode)
            Select Case intCode
                Case 102 : gFrm部門選択.Sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
                Case 103 : gFrm仕入選択.Sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
                Case 104 : gFrmメーカー選択.Sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
            End Select
        End Sub

        Public Sub Sub店舗自由選択()
            gFrm店舗選択.Sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
        End Sub

        Public Sub Sub季節自由選択()
            gFrm季節選択.Sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
        End Sub

        ''' <summary>
        ''' The value of a box: text for 品番, yyyyMMdd for a date item (the box is rewritten as
        ''' yyyy/MM/dd), a number otherwise; Nothing when it is not one.
        ''' </summary>
        Private Function Fnc値(ByVal i As Integer, ByVal txt As TextBox) As Object
            Dim lngValue As Long
            Dim dt As Date
            If i = 16 Then Return txt.Text
            If gudt項目Data(i).mintNoteFlag = 2 Then
                If Not Date.TryParseExact(txt.Text.Trim, New String() {"yyyy/M/d", "yyyyMMdd"}, Nothing, Globalization.DateTimeStyles.None, dt) Then Return Nothing
                If txt.Text <> Format(dt, "yyyy/MM/dd") Then txt.Text = Format(dt, "yyyy/MM/dd")
                Return CLng(Format(dt, "yyyyMMdd"))
            End If
            If Long.TryParse(txt.Text.Trim, lngValue) Then Return lngValue
            Return Nothing
        End Function

        ''' <summary>
        ''' Checks every shown item: a number (a date for a date item) within the item's initial
        ''' From–To range, and From not above To. The first fault goes to the message line and
        ''' keeps mblnERR_On True until it is mended.
        ''' </summary>
        Public Function Fnc入力チェック() As Boolean
            Dim strErr As String = ""
            For i As Integer = 1 To 23
                If gudt項目Data(i).mintFlag <> 1 Or Not mtxtFrom(i).Enabled Then Continue For
                Dim strName As String = Replace(Replace(gudt項目Data(i).mstrName, "*", ""), ":", "").Trim
                Dim objMin As Object = If(i = 16, gudt項目Data(i).mstrInitFrom.Trim, gudt項目Data(i).mlngInitFrom)
                Dim objMax As Object = If(i = 16, gudt項目Data(i).mstrInitTo, gudt項目Data(i).mlngInitTo)
                Dim objFrom As Object = Fnc値(i, mtxtFrom(i))
                Dim objTo As Object = If(mtxtTo(i).Visible, Fnc値(i, mtxtTo(i)), objFrom)
                If objFrom Is Nothing Or objTo Is Nothing Then
                    strErr = strName & "：" & If(gudt項目Data(i).mintNoteFlag = 2, "日付", "数字") & "を入力してください。"
                ElseIf objFrom < objMin Or objTo > objMax Then
                    strErr = strName & "：" & objMin & "～" & objMax & "の範囲で入力してください。"
                ElseIf objFrom > objTo Then
                    strErr = strName & "：開始が終了を超えています。"
                End If
                If strErr <> "" Then Exit For
            Next
            If strErr <> "" Or mblnERR_On Then
                CntFP.mcntFPstrMsg = strErr
                CntFP.cntsubFP_Disp(5)
            End If
            mblnERR_On = strErr <> ""
            Return Not mblnERR_On
        End Function

        ''' <summary>Puts Fkey into the key panel and redraws it.</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>F1–F12 are keys 1–12, Shift+F1–F12 are 13–24.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            If Not Fkey(e) Then Exit Sub
            Select Case e
                Case 3 '中止
                    For Each kv As KeyValuePair(Of TextBox, String) In mdic初期値
                        kv.Key.Text = kv.Value
                    Next
                    Fnc入力チェック()
                Case 13 '担当者
                    Dim frm As New cls共通.mFrmPassWord With {.Text = "担当者"}
                    frm.lblMsg.Text = "担当者番号を入力してください。"
                    frm.txtPassWord.UseSystemPasswordChar = False
                    If frm.ShowDialog(Me) = DialogResult.OK Then
                        glngIni担当者 = frm.mintPassWord
                        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                        CntHP.mcntHP_Disp()
                    End If
                Case 1, 5, 6, 7, 8, 17
                    Fnc入力チェック()
                    RaiseEvent Frmプリント範囲_Out(e)
            End Select
        End Sub

    End Class

    ''' <summary>
    ''' Free selection: the company's rows of one master with ticks, OK and cancel. The ticks stay
    ''' between openings.
    ''' </summary>
    Public Class mFrm選択
        Inherits Form

        Public Structure SEL_SET
            Dim blnSEL As Boolean
            Dim intCd As Integer
        End Structure

        Public ReadOnly lstSel As New CheckedListBox With {.Location = New Point(10, 10), .Size = New Size(300, 300), .CheckOnClick = True}
        Public ReadOnly btnOK As New Button With {.Text = "OK", .Location = New Point(150, 320), .DialogResult = DialogResult.OK}
        Public ReadOnly btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(235, 320), .DialogResult = DialogResult.Cancel}
        Protected mintCd() As Integer = {}
        Protected mblnSel() As Boolean = {}
        Private ReadOnly mstrTable As String

        Public Sub New(ByVal strTitle As String, ByVal strTable As String)
            Text = strTitle
            mstrTable = strTable
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(320, 355)
            Controls.AddRange(New Control() {lstSel, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        ''' <summary>Lists the master the first time, then shows the ticks; OK keeps the new ticks.</summary>
        Public Sub Sub選択(ByVal cnn As OracleClient.OracleConnection, ByVal intKaisya As Integer)
            If mintCd.Length = 0 Then
                Dim dtb As DataTable = mFrmプリント範囲.FncMaster(cnn, mstrTable, intKaisya)
                ReDim mintCd(dtb.Rows.Count - 1), mblnSel(dtb.Rows.Count - 1)
                For i As Integer = 0 To dtb.Rows.Count - 1
                    mintCd(i) = CInt(dtb.Rows(i)(0))
                    lstSel.Items.Add(mintCd(i) & " " & dtb.Rows(i)(1).ToString)
                Next
            End If
            For i As Integer = 0 To mintCd.Length - 1
                lstSel.SetItemChecked(i, mblnSel(i))
            Next
            If ShowDialog() = DialogResult.OK Then
                For i As Integer = 0 To mintCd.Length - 1
                    mblnSel(i) = lstSel.GetItemChecked(i)
                Next
            End If
        End Sub

        ''' <summary>The ticks and codes as an array of the caller's structure.</summary>
        Protected Function FncSet(Of T)(ByVal fnc As Func(Of Boolean, Integer, T)) As T()
            Dim udt(mintCd.Length - 1) As T
            For i As Integer = 0 To mintCd.Length - 1
                udt(i) = fnc(mblnSel(i), mintCd(i))
            Next
            Return udt
        End Function

        Protected Function FncSelSet() As SEL_SET()
            Return FncSet(Function(b, c) New SEL_SET With {.blnSEL = b, .intCd = c})
        End Function
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm選択
        Public Structure TENPO_SET
            Dim blnTSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public Sub New()
            MyBase.New("店舗選択", "TENPO")
        End Sub
        Public ReadOnly Property mintTenpo_Max As Integer
            Get
                Return mintCd.Length
            End Get
        End Property
        Public ReadOnly Property mudtTENPO_SET As TENPO_SET()
            Get
                Return FncSet(Function(b, c) New TENPO_SET With {.blnTSEL = b, .intCd = c})
            End Get
        End Property
    End Class

    Public Class mFrm部門選択
        Inherits mFrm選択
        Public Structure BUMON_SET
            Dim blnBSEL As Boolean
            Dim intCd As Integer
        End Structure
        Public Sub New()
            MyBase.New("部門選択", "BUMON")
        End Sub
        Public ReadOnly Property mintBumon_Max As Integer
            Get
                Return mintCd.Length
            End Get
        End Property
        Public ReadOnly Property mudtBUMON_SET As BUMON_SET()
            Get
                Return FncSet(Function(b, c) New BUMON_SET With {.blnBSEL = b, .intCd = c})
            End Get
        End Property
    End Class

    Public Class mFrm仕入選択
        Inherits mFrm選択
        Public Sub New()
            MyBase.New("仕入先選択", "SIIRE")
        End Sub
        Public ReadOnly Property mintSiire_Max As Integer
            Get
                Return mintCd.Length
            End Get
        End Property
        Public ReadOnly Property mudtSiire_SET As SEL_SET()
            Get
                Return FncSelSet()
            End Get
        End Property
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Public Sub New()
            MyBase.New("メーカー選択", "MAKER")
        End Sub
        Public ReadOnly Property mintmaker_Max As Integer
            Get
                Return mintCd.Length
            End Get
        End Property
        Public ReadOnly Property mudtmaker_SET As SEL_SET()
            Get
                Return FncSelSet()
            End Get
        End Property
    End Class

    Public Class mFrm季節選択
        Inherits mFrm選択
        Public Sub New()
            MyBase.New("季節選択", "KISETU")
        End Sub
        Public ReadOnly Property mintKisetu_Max As Integer
            Get
                Return mintCd.Length
            End Get
        End Property
        Public ReadOnly Property mudtKISETU_SET As SEL_SET()
            Get
                Return FncSelSet()
            End Get
        End Property
    End Class

End Namespace
