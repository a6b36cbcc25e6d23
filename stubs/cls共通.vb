' Stand-in for the maker's shared library cls共通: the password dialog and the week/month range
' arithmetic (mCls日付管理).

Namespace cls共通

    ''' <summary>A small dialog taking a number into mintPassWord.</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer
        Public ReadOnly txtPassWord As New TextBox With {.Location = New Point(20, 40), .Width = 160, .UseSystemPasswordChar = True}
        Public ReadOnly btnOK As New Button With {.Text = "OK", .Location = New Point(190, 38), .DialogResult = DialogResult.OK}
        Public ReadOnly lblMsg As New Label With {.Text = "パスワードを入力してください。", .Location = New Point(20, 12), .AutoSize = True}

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(280, 90)
            Controls.AddRange(New Control() {lblMsg, txtPassWord, btnOK})
            AcceptButton = btnOK
            AddHandler txtPassWord.TextChanged, Sub()
                                                    Try
                                                        mintPassWord = CInt(Val(txtPassWord.Text))
                                                    Catch ex As OverflowException
                                                        mintPassWord = Integer.MinValue ' no Integer: a number that matches no password
                                                    End Try
                                                End Sub
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            txtPassWord.Text = ""
            txtPassWord.Focus()
            MyBase.OnShown(e)
        End Sub


    End Class

    ''' <summary>
    ''' Week and month ranges of a date, all as yyyyMMdd integers. The week starts on mint週開始
    ''' (0 Sunday … 6 Saturday); the month ends on the closing day mint締日 (0 or 31: the calendar
    ''' month).
    ''' </summary>
    Public Class mCls日付管理

        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function ToDate(ByVal intYMD As Integer) As Date
            Return New Date(intYMD \ 10000, (intYMD \ 100) Mod 100, intYMD Mod 100)
        End Function

        Private Shared Function ToYMD(ByVal dt As Date) As Integer
            Return dt.Year * 10000 + dt.Month * 100 + dt.Day
        End Function

        ''' <summary>The closing day of the month of dt, the month's last day when it is shorter.</summary>
        Private Function 締日(ByVal dt As Date) As Date
            Return New Date(dt.Year, dt.Month, Math.Min(mint締日, Date.DaysInMonth(dt.Year, dt.Month)))
        End Function

        ''' <summary>The week that holds mintStartDate.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dt As Date = ToDate(mintStartDate)
            Dim dtStart As Date = dt.AddDays(-((CInt(dt.DayOfWeek) - mint週開始 + 7) Mod 7))
            mintStart週日付 = ToYMD(dtStart)
            mintEnd週日付 = ToYMD(dtStart.AddDays(6))
            Return True
        End Function

        ''' <summary>The month by closing day that holds mintStartDate.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dt As Date = ToDate(mintStartDate)
            If mint締日 <= 0 Or mint締日 >= 31 Then
                mintStart月日付 = ToYMD(New Date(dt.Year, dt.Month, 1))
                mintEnd月日付 = ToYMD(New Date(dt.Year, dt.Month, Date.DaysInMonth(dt.Year, dt.Month)))
            Else
                Dim dtEnd As Date = 締日(dt)
                If dt > dtEnd Then dtEnd = 締日(dt.AddMonths(1))
                mintStart月日付 = ToYMD(締日(dtEnd.AddMonths(-1)).AddDays(1))
                mintEnd月日付 = ToYMD(dtEnd)
            End If
            Return True
        End Function

    End Class

End Namespace
