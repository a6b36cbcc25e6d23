' Stand-in for the maker's shared library clsCommDB: the common settings file (INI\Common.xml,
' Shift_JIS, beside the exe), the database connection and clock, the message table, the log, the
' print serial, and the CSV/PDF file dialog with its line writer.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>The common settings, one string per field as the settings file holds them.</summary>
    Public Class XmlCommon
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "1"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "1"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = "0"
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "0"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public Xml下代表示 As String = "0"
        Public XmlTotalPage As String = "0"
    End Class

    Public Class mclsCommDB

        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly serializer As New XmlSerializer(GetType(XmlCommon))

        ''' <summary>Folder of the exe; the settings file is INI\Common.xml under it.</summary>
        Public mstrPATH As String = ""
        Public Xml初期設定 As New XmlCommon
        Public mcnnMate As OracleClient.OracleConnection

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer

        Private ReadOnly Property mstrIniFile As String
            Get
                Return Path.Combine(Path.Combine(mstrPATH, "INI"), "Common.xml")
            End Get
        End Property

        ''' <summary>Loads the settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal objCaller As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrIniFile, Shift_JIS)
                    Xml初期設定 = DirectCast(serializer.Deserialize(sr), XmlCommon)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the settings back into the settings file.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrIniFile, False, Shift_JIS)
                serializer.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens mcnnMate on the connection string Xmlオラクル; False when it fails.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleClient.OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Reads the database clock into mintSYSDATE (yyyyMMdd) and mintSYSDATE_Time (HHmmss).</summary>
        Public Sub pfcGetSysdate()
            Dim row As DataRow = mcnnMate.Query("SELECT CAST(to_char(now(), 'YYYYMMDD') AS integer), CAST(to_char(now(), 'HH24MISS') AS integer)").Rows(0)
            mintSYSDATE = CInt(row(0))
            mintSYSDATE_Time = CInt(row(1))
        End Sub

        ''' <summary>Puts the first message numbered from intFrom to intTo into mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim dtb As DataTable = mcnnMate.Query("SELECT MSG1 FROM MSG WHERE MSGNO BETWEEN @p0 AND @p1 ORDER BY MSGNO", intFrom, intTo)
            If dtb.Rows.Count = 0 Then Return False
            mstrMsg_1 = dtb.Rows(0)(0).ToString
            Return True
        End Function

        ''' <summary>Appends a dated line to XmlLOG_PATH\MATE.log when XmlLOG is 1.</summary>
        Public Sub psbログ出力(ByVal strText As String)
            If Xml初期設定.XmlLOG <> "1" Then Exit Sub
            Directory.CreateDirectory(Xml初期設定.XmlLOG_PATH)
            File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, "MATE.log"), Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strText & vbCrLf, Shift_JIS)
        End Sub

        ''' <summary>Takes the next print serial from the database into mintPrintSEQ_999.</summary>
        Public Sub pfcGetRrinrSEQ_999()
            mintPrintSEQ_999 = CInt(mcnnMate.Query("SELECT nextval('PRINTSEQ_999')").Rows(0)(0))
        End Sub

        ''' <summary>
        ''' Asks for the file to write with a save dialog. mintCSV_Write_Status: 0 chosen (file in
        ''' mstrCSV_Write_File_Name, its folder in mstrCSV_Write_Path), 1 none chosen, 2 failure.
        ''' </summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    dlg.OverwritePrompt = False
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = dlg.FileName
                End Using
                If Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                    mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
                End If
                mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                mintCSV_Write_Status = 0
            Catch ex As Exception
                mintCSV_Write_Status = 2
            End Try
        End Sub

        ''' <summary>Writes one line in Shift_JIS: False starts the file, True appends. False on failure.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(strData.TrimEnd(ControlChars.Cr, ControlChars.Lf) & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
