' Stand-in for the maker's shared aggregate form Frm集計明細: one SQL over the sales table URTZM,
' built from the parameter arrays, whose result lands in gudtOutTable_1.
Imports Npgsql

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        Public Structure 基本項目
            Dim blnWhereFlag As Boolean
            Dim intGroup As Integer
            Dim lngFrom As Long
            Dim lngTo As Long
        End Structure

        Public Structure 明細項目
            Dim blnGetFlag As Boolean
        End Structure

        Public Structure 取得項目
            Dim blnGetFlag As Boolean
        End Structure

        Public Structure ソート項目
            Dim intSort As Integer
        End Structure

        Public Structure ヒント項目
            Dim strHinto As String
        End Structure

        ''' <summary>The URTZM column of each gPara基本 index (blank: none).</summary>
        Private Shared ReadOnly mstrColumn() As String = {"", "YMD", "", "TENPO", "DBNRI", "BUNRI", "BUMON", "SIIRE", "MAKER", "CLASS",
            "SYOHN", "TANTO", "TOKUI", "", "", "REPORT", "", "", "", "ITAKU", "REJI", "", "", "", "", "", "HINBAN", "COLOR", "SIZE", "KISETU"}

        Public gcnnMate As OracleClient.OracleConnection
        Public gPara基本(30) As 基本項目
        Public gPara明細(12) As 明細項目
        Public gPara取得(60) As 取得項目
        Public gParaヒント(10) As ヒント項目
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""

        Public mudtTENPO_SET() As Integer = {}
        Public mudtBUMON_SET() As Integer = {}
        Public mudtSIIRE_SET() As Integer = {}
        Public mudtMAKER_SET() As Integer = {}
        Public mudtKISETU_SET() As Integer = {}
        Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX, mintMAKER_Free_MAX, mintKISETU_Free_MAX As Integer
        Public mblnTenpoFree, mblnBumonFree, mblnSiireFree, mblnMakerFree, mblnKisetuFree As Boolean

        Public gudtOutTable_1 As New DataTable

        Public Sub New()
            Text = "集計明細"
            ShowInTaskbar = False
            ClientSize = New Size(240, 40)
            subPara_new()
        End Sub

        ''' <summary>Clears every parameter: no filter, no item grouped, no free set.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(30), gPara明細(12), gPara取得(60), gParaヒント(10)
            For i As Integer = 0 To gPara基本.Length - 1
                gPara基本(i).intGroup = -1
            Next
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            mudtTENPO_SET = {} : mudtBUMON_SET = {} : mudtSIIRE_SET = {} : mudtMAKER_SET = {} : mudtKISETU_SET = {}
            mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
            mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
        End Sub

        ''' <summary>The free set of a gPara基本 index when its flag is on, else Nothing.</summary>
        Private Function FncFreeSet(ByVal i As Integer) As Integer()
            Select Case i
                Case 3 : If mblnTenpoFree Then Return mudtTENPO_SET
                Case 6 : If mblnBumonFree Then Return mudtBUMON_SET
                Case 7 : If mblnSiireFree Then Return mudtSIIRE_SET
                Case 8 : If mblnMakerFree Then Return mudtMAKER_SET
                Case 29 : If mblnKisetuFree Then Return mudtKISETU_SET
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds the SQL: the hints after SELECT, the grouped items in intGroup order as G
        ''' columns, URIALL_KOSU / URIALL_URKEI for 明細 1 and 4, and every item whose
        ''' blnWhereFlag is set as a filter (BETWEEN, 品番 as text, a free set as IN, an empty set
        ''' matching nothing). Every value is a parameter.
        ''' </summary>
        Public Function FncSQL(ByVal cmd As NpgsqlCommand) As String
            Dim lstSelect As New List(Of String), lstGroup As New List(Of String), lstWhere As New List(Of String)
            Dim strHint As String = ""
            For Each udt As ヒント項目 In gParaヒント
                strHint &= udt.strHinto
            Next
            For n As Integer = 0 To gPara基本.Length - 1
                For i As Integer = 1 To mstrColumn.Length - 1
                    If gPara基本(i).intGroup = n And mstrColumn(i) <> "" Then
                        lstSelect.Add(mstrColumn(i) & " AS G" & mstrColumn(i))
                        lstGroup.Add(mstrColumn(i))
                    End If
                Next
            Next
            If gPara明細(1).blnGetFlag Then lstSelect.Add("SUM(KOSU) AS URIALL_KOSU")
            If gPara明細(4).blnGetFlag Then lstSelect.Add("SUM(URKEI) AS URIALL_URKEI")
            For i As Integer = 1 To mstrColumn.Length - 1
                If Not gPara基本(i).blnWhereFlag Or mstrColumn(i) = "" Then Continue For
                Dim intSet() As Integer = FncFreeSet(i)
                If intSet IsNot Nothing Then
                    Dim lstIn As New List(Of String)
                    For Each intCd As Integer In intSet
                        lstIn.Add("@w" & cmd.Parameters.Count)
                        cmd.Parameters.AddWithValue("w" & cmd.Parameters.Count, CLng(intCd))
                    Next
                    lstWhere.Add(If(lstIn.Count = 0, "FALSE", mstrColumn(i) & " IN (" & String.Join(", ", lstIn) & ")"))
                Else
                    Dim n As Integer = cmd.Parameters.Count
                    lstWhere.Add(mstrColumn(i) & " BETWEEN @w" & n & " AND @w" & (n + 1))
                    cmd.Parameters.AddWithValue("w" & n, If(i = 26, CObj(gstrHINBANFrom), gPara基本(i).lngFrom))
                    cmd.Parameters.AddWithValue("w" & (n + 1), If(i = 26, CObj(gstrHINBANTo), gPara基本(i).lngTo))
                End If
            Next
            Dim strSQL As String = "SELECT" & strHint & " " & String.Join(", ", lstSelect) & " FROM URTZM"
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstWhere)
            If lstGroup.Count > 0 Then strSQL &= " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
            Return strSQL
        End Function

        ''' <summary>Runs the SQL into gudtOutTable_1 and closes as soon as the dialog is up.</summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            Using cmd As NpgsqlCommand = gcnnMate.Inner.CreateCommand()
                cmd.CommandText = FncSQL(cmd)
                gudtOutTable_1 = New DataTable
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(gudtOutTable_1)
                End Using
            End Using
            ' DialogResult ends ShowDialog; under Mono a Close is refused while another modal form is active.
            BeginInvoke(New MethodInvoker(Sub() DialogResult = DialogResult.OK))
        End Sub

    End Class

End Namespace
