' Stand-ins for the maker's master readers (clsSYSTM, clsCLASS, clsEIGYO) over the database, and
' for clsTENPO, clsBUMON, clsTANTO and frmMASTER_GET, which only hold the fields the program sets.

Namespace clsSYSTM
    Public Class mclsSYSTM
        Public Structure SYSTMData
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
        End Structure

        Public mcnnMate As OracleClient.OracleConnection
        Public mudtSYSTM(0) As SYSTMData

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the fiscal start month and closing day of company mudtSYSTM(0).mintKAISYA.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As DataTable = mcnnMate.Query("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
            mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("SIME"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer

        ''' <summary>
        ''' Adds to dtb a row (TENPO, CLASS) with zero sums for each class of the company from
        ''' intClassFrom to intClassTo: for each store from intTenpoFrom to intTenpoTo when
        ''' blnItemTenpo, and for store 99999 when blnAllTenpo. Rows already there are left alone.
        ''' </summary>
        Public Function FncClass_DataTable_Get(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                               ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                               ByVal intClassFrom As Integer, ByVal intClassTo As Integer) As Boolean
            Dim lstTenpo As New List(Of Integer)
            If blnItemTenpo Then
                For Each row As DataRow In mcnnMate.Query("SELECT TENPO FROM TENPO WHERE KAISYA = @p0 AND TENPO BETWEEN @p1 AND @p2 ORDER BY TENPO", mintKaisya, intTenpoFrom, intTenpoTo).Rows
                    lstTenpo.Add(CInt(row(0)))
                Next
            End If
            If blnAllTenpo Then lstTenpo.Add(99999)
            Dim dtbClass As DataTable = mcnnMate.Query("SELECT CLASS FROM CLASS WHERE KAISYA = @p0 AND CLASS BETWEEN @p1 AND @p2 ORDER BY CLASS", mintKaisya, intClassFrom, intClassTo)
            For Each intTenpo As Integer In lstTenpo
                For Each rowClass As DataRow In dtbClass.Rows
                    If dtb.Rows.Find(New Object() {intTenpo, rowClass(0)}) Is Nothing Then
                        Dim rowNew As DataRow = dtb.NewRow()
                        rowNew("TENPO") = intTenpo
                        rowNew("CLASS") = rowClass(0)
                        dtb.Rows.Add(rowNew)
                    End If
                Next
            Next
            Return True
        End Function
    End Class
End Namespace

Namespace clsEIGYO
    Public Class mclsEIGYO
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintYMD As Integer
        Public mstrTENKINM1 As String = ""

        ''' <summary>Reads the weather name of the store on the day; False when there is no row.</summary>
        Public Function Fnc日付_３天気名称() As Boolean
            Dim dtb As DataTable = mcnnMate.Query("SELECT TENKINM1 FROM EIGYO WHERE KAISYA = @p0 AND TENPO = @p1 AND YMD = @p2", mintKAISYA, mintTENPO, mintYMD)
            If dtb.Rows.Count = 0 Then Return False
            mstrTENKINM1 = dtb.Rows(0)(0).ToString
            Return True
        End Function
    End Class
End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Public mcnnMate As OracleClient.OracleConnection
    End Class
End Namespace
