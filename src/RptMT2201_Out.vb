' Lays out an ActiveReports sales report that lists day, week and month quantities and amounts per
' store and class, with component ratios and year-over-year percentages. DataInitialize declares
' the unbound fields and fills the search-condition and header labels from shared state in
' ModMT2201_Main. FetchData then walks ModMT2201_Main.gdtbMain row by row, formats each row into
' the fields and computes ratios against ModMT2201_Main.gdtbTenpoTotal. The store group header
' fetches the weather line, Detail_Format adds bookmarks and alternate shading, and the store
' group footer recomputes the ratios from its own amount boxes. FetchData and the footer share the
' store key in mintTenpo and the shading counter i.
Imports System.Windows.Forms

''' <summary>
''' RptMT2201_Out の概要の説明です。
''' </summary>
Partial Public Class RptMT2201_Out
	Inherits DataDynamics.ActiveReports.ActiveReport

#Region "ローカル変数"
    ''' <summary>
    ''' Zero-based cursor into gdtbMain that FetchData advances by one per record. DataInitialize
    ''' does not reset it, so rows are read from the first one only on a newly constructed report.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Counter for alternate detail shading. DataInitialize and each store footer set it to 0, and
    ''' Detail_Format raises it after every row, so shading restarts with each store.
    ''' </summary>
    Private i As Integer = 1

    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Captured once when the report object is constructed, so gdtbMain must already hold its final
    ''' rows before the report is created. Later changes to the table are not seen by the
    ''' end-of-data test in FetchData or by the progress bar maximum.
    ''' </summary>
    Private mintDitailMax As Integer = ModMT2201_Main.gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer

    Private mbln1LinePrint As Boolean
    Private mintInitFlag As Integer = 0

    ''' <summary>
    ''' Store key handed from FetchData to GrpFTENPO_Format, where it selects the row of
    ''' gdtbTenpoTotal that the footer ratios divide by. 99999 stands for the store-total group.
    ''' </summary>
    Private mintTenpo As Integer

#End Region

#Region " SubReport Initialize "
    ''' <summary>
    ''' Runs once before the first FetchData. It places the condition and header labels, registers
    ''' every unbound field that FetchData later writes by name, resets the counters and sets the
    ''' per-report constant fields. Those constant fields are never touched again per record.
    ''' </summary>
    Private Sub RptMT2201_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '総ページ数が1ページの場合
        If ModMT2201_Main.gintTotalPage = 1 Then
            ' With a single page, the page-number pieces are hidden and the total-page box is set
            ' to run over the whole report, so only the total remains visible beside the moved
            ' label.
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False

        End If
        ' Fills lblH4 among other labels. GrpHTenpo_Format later reads lblH4 to build the date for
        ' the weather lookup, so this call has to come before any group header is formatted.
        Call sub検索条件設定処理()

        Me.GrpFTENPO.Visible = True

		' Each name added here must match a Fields(...) key that FetchData or the lines below
		' assign, because writing a field that was never added fails at run time.
		Me.Fields.Add("PGMID")			' ﾌﾟﾛｸﾞﾗﾑID
		Me.Fields.Add("VER")			' ﾊﾞｰｼﾞｮﾝ
        Me.Fields.Add("SEQ")
		Me.Fields.Add("DATE")			' 作成日
		Me.Fields.Add("TITLE")		 ' ﾍｯﾀﾞタイトル
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")
        Me.Fields.Add("TENPO_KEY")
        Me.Fields.Add("CLASS_CD")
        Me.Fields.Add("CLASS_NM")
        Me.Fields.Add("D_KOSU")
        Me.Fields.Add("D_KINGAKU")
        Me.Fields.Add("D_KOUSEI")
        Me.Fields.Add("D_ZENNEN")
        Me.Fields.Add("W_KOSU")
        Me.Fields.Add("W_KINGAKU")
        Me.Fields.Add("W_KOUSEI")
        Me.Fields.Add("W_ZENNEN")
        Me.Fields.Add("M_KOSU")
        Me.Fields.Add("M_KINGAKU")
        Me.Fields.Add("M_KOUSEI")
        Me.Fields.Add("M_ZENNEN")
        Me.Fields.Add("ZD_KINGAKU")
        Me.Fields.Add("ZW_KINGAKU")
        Me.Fields.Add("ZM_KINGAKU")
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")

        ' Shading starts from 0, so the first detail row (0 Mod 2 = 0) gets the shaded color.
        Me.mintInitFlag = 0
        i = 0
        Me.mintPage = 0
        Me.mintGyo = 0
        Me.mbln1LinePrint = True

        Me.Fields("PGMID").Value = ModMT2201_Main.gstrPGMID
        Me.Fields("VER").Value = ModMT2201_Main.gstrVER
        ' The "#######0" pattern prints the sequence number with no grouping or padding, so 7
        ' becomes "7".
        Me.Fields("SEQ").Value = Format(ModMT2201_Main.gobjCommDB.mintPrintSEQ_999, "#######0")
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Sets the progress maximum to the detail row count. FetchData then sets element 1 to the
        ' number of rows read, so the two reach the same value at the end.
        ModMT2201_Main.gcntFP.mcntFPintPbar(0) = Me.mintDitailMax

    End Sub
#End Region

#Region " Event Procedure"
    ''' <summary>
    ''' Supplies one record per call from gdtbMain. It binds codes and names, formats each quantity
    ''' and amount with thousands separators, and derives two percentages per period. The component
    ''' ratio divides the row amount by the store's total from gdtbTenpoTotal, and the
    ''' year-over-year value divides this year's amount by last year's.
    ''' </summary>
    Private Sub RptMT2201_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        Dim objKey(0) As Object
        Dim drTenpoHit As DataRow



        ' The store key comes from text already on the group header and footer controls, not
        ' from the row being fetched. GrpFTENPO_Format later uses this key to look up the
        ' store total. In Visual Basic an empty string equals Nothing, so a blank code, as on
        ' the store-total group, gives 99999. It is taken before the end of the data too, so
        ' that the last group's footer gets its own store.
        If txtTENPO_CD.Text = Nothing Then
            mintTenpo = 99999
        Else
            mintTenpo = CType(lblH_TENPO_CD.Text, Integer)
        End If

        ' mintI runs from 0 to mintDitailMax - 1. With an empty table, the first call already ends
        ' the data, so no detail or group section gets a record.
        If Me.mintI > Me.mintDitailMax - 1 Then
            eArgs.EOF = True
            Return
        End If

        ' The row's TENPO, CLASS and amount columns must be convertible with CInt and CType to
        ' Decimal. A DBNull in any of them throws instead of giving a blank.
        With ModMT2201_Main.gdtbMain.Rows(Me.mintI)
            '値をバインド処理
            Me.Fields("TITLE").Value = ModMT2201_Main.gHeaderTitle
            Me.Fields("TENPO_KEY").Value = Format(.Item("TENPO"), "####0")
            'keyItem

            Me.Fields("TENPO_KEY").Value = Format(.Item("TENPO"), "####0")

            ' 99999 marks the store-total row. Its codes are written blank and its names become
            ' the fixed total caption, and that blank code is what later makes the header skip the
            ' weather lookup and FetchData pick key 99999 for the footer.
            If CInt(.Item("TENPO")) = 99999 Then
                Me.Fields("H_TENPO_CD").Value = ""
                Me.Fields("H_TENPO_NM").Value = "店舗合計"
                Me.Fields("TENPO_CD").Value = ""
                Me.Fields("TENPO_NM").Value = "店舗合計"
            Else
                Me.Fields("H_TENPO_CD").Value = Format(.Item("TENPO"), "####0")
                Me.Fields("H_TENPO_NM").Value = ModMT2201_Main.gFnc店舗名称取得(CInt(.Item("TENPO")))
                Me.Fields("TENPO_CD").Value = Format(.Item("TENPO"), "####0")
                Me.Fields("TENPO_NM").Value = ModMT2201_Main.gFnc店舗名称取得(CInt(.Item("TENPO")))
            End If

            ' The "###0" pattern prints the class code without separators or padding, so class 3
            ' becomes "3".
            Me.Fields("CLASS_CD").Value = Format(.Item("CLASS"), "###0")
            Me.Fields("CLASS_NM").Value = ModMT2201_Main.gFncクラス名称取得(CInt(.Item("CLASS")))

            'データをバインド
            '今年データ
            Me.Fields("D_KOSU").Value = Format(.Item("D_KOSU"), "###,###,##0")
            Me.Fields("D_KINGAKU").Value = Format(.Item("D_URKEI"), "###,###,##0")
            Me.Fields("ZD_KINGAKU").Value = Format(.Item("ZD_URKEI"), "###,###,##0")
            ' Rows.Find needs gdtbTenpoTotal to have a primary key of one column; the key is the
            ' integer store code here. Without a primary key the call throws, and an unknown store
            ' returns Nothing, which leaves the ratio blank.
            objKey(0) = CInt(.Item("TENPO"))
            drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
            If drTenpoHit Is Nothing Then
                Me.Fields("D_KOUSEI").Value = ""
            Else
                ' Either amount being zero leaves the ratio blank, which also avoids dividing by
                ' zero. Or evaluates both sides, so both values must convert to Decimal even when
                ' the first one is already zero.
                If CType(.Item("D_URKEI"), Decimal) = 0 Or CType(drTenpoHit.Item("D_URKEI"), Decimal) = 0 Then
                    Me.Fields("D_KOUSEI").Value = ""
                Else
                    ' Example: a row amount of 2500 against a store total of 10000 gives 2500 /
                    ' 10000 * 100 = 25, which is printed as "25.00%". The pattern "###0.00" always
                    ' keeps two decimals and does not group thousands.
                    Me.Fields("D_KOUSEI").Value = Format(CType(.Item("D_URKEI"), Decimal) _
                                / CType(drTenpoHit.Item("D_URKEI"), Decimal) * 100, "###0.00") + "%"
                End If
            End If
            '昨年データ
            If CType(.Item("D_URKEI"), Decimal) = 0 Or CType(.Item("ZD_URKEI"), Decimal) = 0 Then
                Me.Fields("D_ZENNEN").Value = ""
            Else
                ' Example: this year 1200 and last year 1000 give 1200 / 1000 * 100 = 120, which
                ' is printed as "120.00%". A value above 100 means growth over the previous year.
                Me.Fields("D_ZENNEN").Value = Format(CType(.Item("D_URKEI"), Decimal) _
                            / CType(.Item("ZD_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If

            '週今年データ
            Me.Fields("W_KOSU").Value = Format(.Item("W_KOSU"), "###,###,##0")
            Me.Fields("W_KINGAKU").Value = Format(.Item("W_URKEI"), "###,###,##0")
            Me.Fields("ZW_KINGAKU").Value = Format(.Item("ZW_URKEI"), "###,###,##0")
            ' The week figures repeat the day logic, including the same store-total lookup, but
            ' use the W_URKEI and ZW_URKEI columns.
            objKey(0) = CInt(.Item("TENPO"))
            drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
            If drTenpoHit Is Nothing Then
                Me.Fields("W_KOUSEI").Value = ""
            Else
                If CType(.Item("W_URKEI"), Decimal) = 0 Or CType(drTenpoHit.Item("W_URKEI"), Decimal) = 0 Then
                    Me.Fields("W_KOUSEI").Value = ""
                Else
                    Me.Fields("W_KOUSEI").Value = Format(CType(.Item("W_URKEI"), Decimal) _
                                / CType(drTenpoHit.Item("W_URKEI"), Decimal) * 100, "###0.00") + "%"
                End If
            End If
            '週昨年データ
            If CType(.Item("W_URKEI"), Decimal) = 0 Or CType(.Item("ZW_URKEI"), Decimal) = 0 Then
                Me.Fields("W_ZENNEN").Value = ""
            Else
                Me.Fields("W_ZENNEN").Value = Format(CType(.Item("W_URKEI"), Decimal) _
                            / CType(.Item("ZW_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If

            '月今年データ
            Me.Fields("M_KOSU").Value = Format(.Item("M_KOSU"), "###,###,##0")
            Me.Fields("M_KINGAKU").Value = Format(.Item("M_URKEI"), "###,###,##0")
            Me.Fields("ZM_KINGAKU").Value = Format(.Item("ZM_URKEI"), "###,###,##0")

            ' The month figures repeat the same steps with M_URKEI and ZM_URKEI. The store-total
            ' row found here is the same one as for day and week, because the key does not change
            ' within a row.
            objKey(0) = CInt(.Item("TENPO"))
            drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
            If drTenpoHit Is Nothing Then
                Me.Fields("M_KOUSEI").Value = ""
            Else
                If CType(.Item("M_URKEI"), Decimal) = 0 Or CType(drTenpoHit.Item("M_URKEI"), Decimal) = 0 Then
                    Me.Fields("M_KOUSEI").Value = ""
                Else
                    Me.Fields("M_KOUSEI").Value = Format(CType(.Item("M_URKEI"), Decimal) _
                                / CType(drTenpoHit.Item("M_URKEI"), Decimal) * 100, "###0.00") + "%"
                End If
            End If
            '月昨年データ
            If CType(.Item("M_URKEI"), Decimal) = 0 Or CType(.Item("ZM_URKEI"), Decimal) = 0 Then
                Me.Fields("M_ZENNEN").Value = ""
            Else
                Me.Fields("M_ZENNEN").Value = Format(CType(.Item("M_URKEI"), Decimal) _
                            / CType(.Item("ZM_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If

        End With
        ' The cursor advances only after every field is written, so the progress count equals the
        ' number of records already handed to the report.
        Me.mintI += 1
        ModMT2201_Main.gcntFP.mcntFPintPbar(1) = Me.mintI
        ModMT2201_Main.gcntFP.cntsubFP_Disp(6)
        'データを次レコードに移す
        eArgs.EOF = False

    End Sub
    ''' <summary>
    ''' Runs for each printed detail row, after FetchData has bound the record. It reads the text
    ''' the bound controls now show to build the bookmark, then sets the shading from the running
    ''' counter i.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' The backslash splits the entry into two bookmark levels, store first and class beneath
        ' it. For store 12 and class 3, for example, the text is "(店舗：12)" plus the store name,
        ' then "\", then "(クラス：3)" plus the class name.
        Me.Detail.AddBookmark("(店舗：" + Me.txtTENPO_KEY.Text + ")" _
                                + Me.lblH_TENPO_NM.Text + "\" _
                                + "(クラス：" + Me.txtCLASS_CD.Text + ")" _
                                + Me.txtCLASS_NM.Text)
        ' Even counts get Gainsboro and odd counts get Color.Empty, the default, so
        ' rows alternate starting with a shaded one.
        If i Mod 2 = 0 Then
            Me.Detail.BackColor = Color.Gainsboro
        Else
            Me.Detail.BackColor = Color.Empty
        End If

        ' The counter grows for every row printed in the current store. Only GrpFTENPO_Format and
        ' DataInitialize put it back to 0.
        i += 1
    End Sub

    ''' <summary>
    ''' Computes the store footer's ratios from the amounts already shown in the footer's own text
    ''' boxes, not from any data row. It divides by the gdtbTenpoTotal row selected by mintTenpo,
    ''' and the formulas and blank rules match those in FetchData.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        Dim drTenpoHit As DataRow
        Dim objKey(0) As Object

        'データをバインド
        '今年データ
        objKey(0) = Me.mintTenpo
        ' mintTenpo holds whatever FetchData captured on its latest call. A store missing from
        ' gdtbTenpoTotal leaves the footer's component ratios blank.
        drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
        If drTenpoHit Is Nothing Then
            Me.txtTENPO_D_KOUSEI.Text = ""
        Else
            ' The footer text is converted back to Decimal, so these boxes must hold numeric text.
            ' Example: a footer amount of 5000 against a store total of 20000 prints "25.00%".
            If CType(Me.txtTENPO_D_KINGAKU.Text, Decimal) = 0 Or CType(drTenpoHit.Item("D_URKEI"), Decimal) = 0 Then
                Me.txtTENPO_D_KOUSEI.Text = ""
            Else
                Me.txtTENPO_D_KOUSEI.Text = Format(CType(Me.txtTENPO_D_KINGAKU.Text, Decimal) _
                            / CType(drTenpoHit.Item("D_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If
        End If
        '昨年データ
        If CType(Me.txtTENPO_D_KINGAKU.Text, Decimal) = 0 Or CType(Me.txtTENPO_ZD_KINGAKU.Text, Decimal) = 0 Then
            Me.txtTENPO_D_ZENNEN.Text = ""
        Else
            Me.txtTENPO_D_ZENNEN.Text = Format(CType(Me.txtTENPO_D_KINGAKU.Text, Decimal) _
                        / CType(Me.txtTENPO_ZD_KINGAKU.Text, Decimal) * 100, "###0.00") + "%"
        End If

        '週今年データ
        objKey(0) = Me.mintTenpo
        drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
        If drTenpoHit Is Nothing Then
            Me.txtTENPO_W_KOUSEI.Text = ""
        Else
            If CType(Me.txtTENPO_W_KINGAKU.Text, Decimal) = 0 Or CType(drTenpoHit.Item("W_URKEI"), Decimal) = 0 Then
                Me.txtTENPO_W_KOUSEI.Text = ""
            Else
                Me.txtTENPO_W_KOUSEI.Text = Format(CType(Me.txtTENPO_W_KINGAKU.Text, Decimal) _
                            / CType(drTenpoHit.Item("W_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If
        End If
        '週昨年データ
        If CType(Me.txtTENPO_W_KINGAKU.Text, Decimal) = 0 Or CType(Me.txtTENPO_ZW_KINGAKU.Text, Decimal) = 0 Then
            Me.txtTENPO_W_ZENNEN.Text = ""
        Else
            Me.txtTENPO_W_ZENNEN.Text = Format(CType(Me.txtTENPO_W_KINGAKU.Text, Decimal) _
                        / CType(Me.txtTENPO_ZW_KINGAKU.Text, Decimal) * 100, "###0.00") + "%"
        End If

        '月今年データ
        objKey(0) = Me.mintTenpo
        drTenpoHit = ModMT2201_Main.gdtbTenpoTotal.Rows.Find(objKey)
        If drTenpoHit Is Nothing Then
            Me.txtTENPO_M_KOUSEI.Text = ""
        Else
            If CType(Me.txtTENPO_M_KINGAKU.Text, Decimal) = 0 Or CType(drTenpoHit.Item("M_URKEI"), Decimal) = 0 Then
                Me.txtTENPO_M_KOUSEI.Text = ""
            Else
                Me.txtTENPO_M_KOUSEI.Text = Format(CType(Me.txtTENPO_M_KINGAKU.Text, Decimal) _
                            / CType(drTenpoHit.Item("M_URKEI"), Decimal) * 100, "###0.00") + "%"
            End If
        End If
        '月昨年データ
        If CType(Me.txtTENPO_M_KINGAKU.Text, Decimal) = 0 Or CType(Me.txtTENPO_ZM_KINGAKU.Text, Decimal) = 0 Then
            Me.txtTENPO_M_ZENNEN.Text = ""
        Else
            Me.txtTENPO_M_ZENNEN.Text = Format(CType(Me.txtTENPO_M_KINGAKU.Text, Decimal) _
                        / CType(Me.txtTENPO_ZM_KINGAKU.Text, Decimal) * 100, "###0.00") + "%"
        End If

        ' Resetting here means the next store's first detail row starts shaded again, whatever
        ' number of rows the previous store had.
        Me.i = 0
    End Sub

    ''' <summary>
    ''' Writes the weather line for the store header. The label is cleared first so that a
    ''' store-total group, or a failed lookup, shows nothing, instead of keeping the previous
    ''' store's text.
    ''' </summary>
    Private Sub GrpHTenpo_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHTENPO.Format
        Me.lblTENKI.Text = ""
        ' Trim makes a code that is only spaces count as blank as well. The store-total rows get
        ' an empty code, so they skip the lookup.
        If Me.lblH_TENPO_CD.Text.Trim = Nothing Then
        Else
            With ModMT2201_Main.gobjEigyo
                .mintKAISYA = ModMT2201_Main.gintIni会社
                .mintTENPO = CType(Me.lblH_TENPO_CD.Text, Integer)
                ' The slashes are stripped from the date text in lblH4 so that it parses as an
                ' integer. Text that still holds other characters after this makes CType throw.
                .mintYMD = CType(Replace(Me.lblH4.Text, "/", ""), Integer)
                ' The name is shown only when the lookup function returns True. Otherwise the
                ' label stays empty from the earlier clear.
                If .Fnc日付_３天気名称 Then Me.lblTENKI.Text = "天候 : " + .mstrTENKINM1
            End With
        End If
    End Sub
#End Region

#Region " 検索条件設定処理 "
    '***************************************
    '   検索条件設定処理
    '***************************************
    Private Sub sub検索条件設定処理()
        ' Builds the search-condition block and the column headers at the top of the report. The
        ' selected conditions are gathered into a table, sorted by their vertical position, and
        ' copied into up to ten label slots. The three radio-button choices and the header
        ' captions are then read from shared state in ModMT2201_Main.
        Dim dtbtitle As DataTable = New DataTable
        Dim intMax As Integer
        Dim strSort As String = " POSY "
        Dim dvSort As DataView
        Dim dtbSort As DataTable
        Dim drvList As DataRowView
        Dim intI As Integer
        '帳票ヘッダー表示項目検索
        Call subdtbTilet_New_Set(dtbtitle)
        ' intMax holds the index of the last row added, so -1 means none. Sub検索条件格納 raises it once
        ' for every row it adds, which keeps it equal to the row count minus one.
        intMax = -1
        Call Sub検索条件格納(dtbtitle, intMax)

        ' Sorting through the default view and importing rows into a schema-only clone gives a
        ' table whose row order follows POSY ascending. Sub検索条件設定 relies on that order, since it
        ' fills the slots by row index.
        dvSort = dtbtitle.DefaultView
        dtbSort = dtbtitle.Clone
        dvSort.Sort = strSort
        For Each drvList In dvSort
            dtbSort.ImportRow(drvList.Row)
        Next
        dtbtitle.Clear()
        dtbtitle = dtbSort
        ' intMax is still valid after sorting, because sorting only reorders rows and never adds
        ' or drops any.
        Call Sub検索条件設定(dtbtitle, intMax)
        dtbtitle = Nothing

        ' The radio data is placed crosswise: entry C_ラジオ2 goes to lbl11, C_ラジオ1 to lbl12, and
        ' C_ラジオ3 to lbl13.
        intI = C_ラジオ2
        ' A flag of 1 makes the label visible and sets it to the group name, two spaces, and the
        ' option name chosen by the type value 1 to 8. A type outside that range leaves the label
        ' visible with its designed text.
        If ModMT2201_Main.gudtラジオボックス項目Data(intI).mintFlag = 1 Then
            lbl11.Visible = True
            Select Case ModMT2201_Main.gintRbn2_Type
                Case 1
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm1
                Case 2
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm2
                Case 3
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm3
                Case 4
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm4
                Case 5
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm5
                Case 6
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm6
                Case 7
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm7
                Case 8
                    lbl11.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm8
            End Select
        End If

        ' Same pattern for the first radio group, which uses gintRbn1_Type to choose among its
        ' eight option names.
        intI = C_ラジオ1
        If ModMT2201_Main.gudtラジオボックス項目Data(intI).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case ModMT2201_Main.gintRbn1_Type
                Case 1
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm1
                Case 2
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm2
                Case 3
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm3
                Case 4
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm4
                Case 5
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm5
                Case 6
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm6
                Case 7
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm7
                Case 8
                    lbl12.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm8
            End Select
        End If

        ' Same pattern for the third radio group, with gintRbn3_Type choosing the option name.
        intI = C_ラジオ3
        If ModMT2201_Main.gudtラジオボックス項目Data(intI).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case ModMT2201_Main.gintRbn3_Type
                Case 1
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm1
                Case 2
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm2
                Case 3
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm3
                Case 4
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm4
                Case 5
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm5
                Case 6
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm6
                Case 7
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm7
                Case 8
                    lbl13.Text = ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrGbxNm + Space(2) _
                                    + ModMT2201_Main.gudtラジオボックス項目Data(intI).mstrchkNm8
            End Select
        End If

        'ヘッダー
        intI = C_ヘッダー1
        ' Most captions come from header set C_ヘッダー1. lblH4 to lblH6 instead show the chosen date
        ' and the week and month ranges, and lblH7 and lblH8 come from set C_ヘッダー3.
        lblH1.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        lblH2.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        lblH3.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        ' lblH4 is taken as typed on the range form. GrpHTenpo_Format strips its slashes to get
        ' the date it passes to the weather lookup.
        lblH4.Text = ModMT2201_Main.gFrmプリント範囲.txt日付From.Text
        ' The "0000/00/00" pattern turns an eight-digit integer into groups of four, two and two
        ' digits. For example, 12345678 becomes "1234/56/78", and the week start and end are
        ' joined with "-".
        lblH5.Text = Format(ModMT2201_Main.gobj日付管理.mintStart週日付, "0000/00/00") + "-" _
                        + Format(ModMT2201_Main.gobj日付管理.mintEnd週日付, "0000/00/00")
        lblH6.Text = Format(ModMT2201_Main.gobj日付管理.mintStart月日付, "0000/00/00") + "-" _
                        + Format(ModMT2201_Main.gobj日付管理.mintEnd月日付, "0000/00/00")
        lblH7.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(C_ヘッダー3).mstrHeaderNm1
        lblH8.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(C_ヘッダー3).mstrHeaderNm2
        lblH9.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9
        lblH10.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10
        lblH11.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11
        lblH12.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12
        lblH13.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13
        lblH14.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14
        lblH15.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15
        lblH16.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16
        lblH17.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17
        lblH18.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18
        lblH19.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19
        lblH20.Text = ModMT2201_Main.gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20
    End Sub
    ''' <summary>
    ''' Sets up the five-column schema used for condition rows: caption, vertical position, from
    ''' text, to text and a flag for showing the to part.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        ' The defaults matter, because some cases in Sub検索条件格納 never write TO or TOFLAG. Such rows
        ' get "" and 0, so the to part stays hidden.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' Goes through item numbers 1 to 23 and adds a condition row for each one that is active
    ''' according to the range form. intJ is advanced before every Rows.Add, so it ends as the index
    ''' of the last row. Item numbers that match no Case add nothing.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim dtrTitle As DataRow
        Dim intI As Integer
        ' The item number is both the gudt項目Data index and the value compared with the C_
        ' constants, so those constants must lie in 1 to 23 to be picked up.
        For intI = 1 To 23
            With ModMT2201_Main.gFrmプリント範囲
                Select Case intI
                    Case C_店舗 '   (1)店舗、変換(2)店舗選択の場合
                        ' The store row is added either when the item is selected (flag 1) or when
                        ' a fixed store is configured, meaning gintIni処理店舗 is not 99999. With a
                        ' fixed store this adds a row even when the flag is 10 or 11, so the
                        ' free-selection row below is added as well.
                        If .gudt項目Data(intI).mintFlag = 1 Or _
                            ModMT2201_Main.gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt店舗From.Text
                            ' The to part is filled only when no fixed store is set. A fixed store
                            ' therefore shows just the from value, and TOFLAG keeps its default of
                            ' 0.
                            If ModMT2201_Main.gintIni処理店舗 = 99999 Then
                                dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt店舗To.Text
                                dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        ' Flags 10 and 11 add a row that reads "自由選択", with an empty to part and
                        ' TOFLAG 0, so only the caption and that word are printed.
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_年月   '   開催年月(2)年選択の場合
                        ' Unlike the other cases, the year-month row depends on whether the form's
                        ' year-month label is visible, not on the item flag.
                        If ModMT2201_Main.gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt年月From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt年月To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_日付   '   日付(2)日付選択の場合
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt日付From.Text
                            ' The to part is taken only when the form shows the to box. A hidden
                            ' box leaves TOFLAG at 0, so the report shows a single date.
                            If ModMT2201_Main.gFrmプリント範囲.txt日付To.Visible = True Then
                                dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt日付To.Text
                                dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case C_大分   '   大分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt大分類From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt大分類To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case C_分類
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt分類From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt分類To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case C_部門
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt部門From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt部門To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_仕入先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt仕入先From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt仕入先To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_メーカー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtメーカーFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtメーカーTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_商品
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt商品From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt商品To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_得意先
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt得意先From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt得意先To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_担当者
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt担当者From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt担当者To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_クラス
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtクラスFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtクラスTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_委託
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt委託From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt委託To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_レポート
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtレポートFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtレポートTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                    Case C_レジ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtレジFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtレジTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_品番
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt品番From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt品番to.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_カラー
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtカラーFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtカラーTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_サイズ
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txtサイズFrom.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txtサイズTo.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_季節
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt季節From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt季節To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                        If .gudt項目Data(intI).mintFlag = 10 Or .gudt項目Data(intI).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = "自由選択"
                            dtrTitle.Item("TO") = ""
                            dtrTitle.Item("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_年月日
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt年月日From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt年月日To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_年月日２
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt年月日２From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt年月日２To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_年月日３
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt年月日３From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt年月日３To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If

                    Case C_年月日４
                        If .gudt項目Data(intI).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrTitle = dtbTitle.NewRow
                            dtrTitle.Item("POSY") = .gudt項目Data(intI).mintPosY
                            dtrTitle.Item("NAME") = Replace(.gudt項目Data(intI).mstrName, "*", "")
                            dtrTitle.Item("FROM") = ModMT2201_Main.gFrmプリント範囲.txt年月日４From.Text
                            dtrTitle.Item("TO") = ModMT2201_Main.gFrmプリント範囲.txt年月日４To.Text
                            dtrTitle.Item("TOFLAG") = .gudt項目Data(intI).mintToTxtFlag
                            dtbTitle.Rows.Add(dtrTitle)
                        End If
                End Select
            End With
        Next

    End Sub
    ''' <summary>
    ''' Copies up to ten sorted condition rows into label slots 1 to 10 in order. Each slot shows
    ''' its caption and from text, and the "Kara" and to labels appear only when TOFLAG is 1. Rows
    ''' beyond the tenth match no Case and are not printed, and slots without a row keep their
    ''' designed visibility.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim intI As Integer
        Dim drList As DataRow
        ' intmax equals the last row index, so every row accessed here exists. With -1 the loop
        ' does not run and no slot is shown.
        For intI = 0 To intmax
            drList = dtbTitle.Rows(intI)
            Select Case intI
                Case 0
                    ' The "Kara" label and the to label are shown together, so a range prints as
                    ' from, connector and to. With TOFLAG 0 only the from text is printed.
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = drList.Item("TO")
                    End If
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = drList.Item("NAME")
                    Me.lbl1From.Text = drList.Item("FROM")
                Case 1
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = drList.Item("TO")
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = drList.Item("NAME")
                    Me.lbl2From.Text = drList.Item("FROM")
                Case 2
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = drList.Item("TO")
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = drList.Item("NAME")
                    Me.lbl3From.Text = drList.Item("FROM")
                Case 3
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = drList.Item("TO")
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = drList.Item("NAME")
                    Me.lbl4From.Text = drList.Item("FROM")
                Case 4
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = drList.Item("TO")
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = drList.Item("NAME")
                    Me.lbl5From.Text = drList.Item("FROM")
                Case 5
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = drList.Item("TO")
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = drList.Item("NAME")
                    Me.lbl6From.Text = drList.Item("FROM")
                Case 6
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = drList.Item("TO")
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = drList.Item("NAME")
                    Me.lbl7From.Text = drList.Item("FROM")
                Case 7
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = drList.Item("TO")
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = drList.Item("NAME")
                    Me.lbl8From.Text = drList.Item("FROM")
                Case 8
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = drList.Item("TO")
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = drList.Item("NAME")
                    Me.lbl9From.Text = drList.Item("FROM")
                Case 9
                    If CInt(drList.Item("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = drList.Item("TO")
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = drList.Item("NAME")
                    Me.lbl10From.Text = drList.Item("FROM")
            End Select
        Next
    End Sub
#End Region

End Class
