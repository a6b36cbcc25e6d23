''' <summary>
''' Sets up the screen header title and a function-key footer that shows F1 (close), F3 and F12 when
''' the form first appears, then asks for a password and closes the form unless it matches the super
''' password. F1 to F12 presses on the form are passed to the footer control, which raises
''' cntFkey_Down back with the key number. In that handler only F1 acts, and the F3 and F12 cases do
''' nothing.
''' </summary>
Public Class FrmMT2201_設定

    ''' <summary>
    ''' Indexed by function-key number from 1 to 24, with index 0 left unused; it holds a copy of
    ''' the footer's enable flags taken in Shown.
    ''' </summary>
    Dim Fkey(24) As Boolean

    'Fキー宣言
    Const F終了 = 1
    Const F中止 = 3
    Const F実行 = 12

#Region "フォームロード処理"

    Private Sub FrmMT2201_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Ｆキー・タイトル設定ルーチン

        'ヘッダー情報有りのＦキー設定の場合
        CntHP.mcntHP_Init()   'ヘッダーの初期化
        CntFP.mcntFP_Init()   'フッダーの初期化
        CntHP.mcntHP_NAME(0) = "クラス売上一覧表" & ChrW(&H3000) & "設定"  'タイトル部にフォームのタイトルを設定する
        CntHP.mcntHP_Disp()

        'Ｆキー
        CntFP.mcntFPintF_FUNC(0) = True
        'F1
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了 'キー名
        CntFP.mcntFPstrB_NAME(F終了) = "終了"     '動作名
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral '動作キーの背景色
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black      '動作キーの文字色

        'F3
        CntFP.mcntFPintF_FUNC(F中止) = True   '表示・未表示
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止  'キー名
        CntFP.mcntFPstrB_NAME(F中止) = "中止"       '動作名
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink ' 動作キーの背景色
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red       '動作キーの文字色

        'F12
        CntFP.mcntFPintF_FUNC(F実行) = True   '表示・未表示
        CntFP.mcntFPstrL_NAME(F実行) = "F" & F実行  'キー名
        CntFP.mcntFPstrB_NAME(F実行) = "実行"       '動作名
        CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke      ' 動作キーの背景色
        CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen      ' 動作キーの文字色

        ' This copy has to run after the three keys are set up above, or Fkey would miss the flags
        ' for F1, F3 and F12.
        For i As Integer = 1 To 24
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next i

        CntFP.cntsubFP_Disp(1)

        '処理開始
        Call sub処理開始()

    End Sub

    Private Sub FrmMT2201_設定_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Fキー押下反応
        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            ' Turns the key code into a 1-based key number, so F1 gives 1 and F12 gives 12,
            ' because the Keys values for F1 to F12 are consecutive.
            CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If

    End Sub


    ''' <summary>
    ''' ファンクションキークリック
    ''' </summary>
    '''
    ''' <remarks></remarks>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        'Ｆキー処理実行

        Select Case e
            Case F終了
                'F1

                '処理終了
                Me.Close()


            Case F中止
                ' F3

            Case F実行
                ' F12

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Called from Shown after the footer is drawn, so the key bar is visible behind the modal
    ''' password dialog.
    ''' </summary>
    Private Sub sub処理開始()

        Call gobjPassWord.ShowDialog()

        ' On a mismatch the form closes after the message; on a match nothing more happens here
        ' and the form stays open.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If


    End Sub


End Class
