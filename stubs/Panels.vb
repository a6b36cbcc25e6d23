' Stand-ins for the maker's screen parts: the header panel (cntHaedPanel86), the function-key
' panel (cntFkeyPanel86, and cntFkeyPanel, the same panel under its older name) and the entry box
' NnsTextBox.

Namespace cntHaedPanel86

    ''' <summary>Header: title (0), system name (1), version (2), label/value pairs 3–10, printer (11).</summary>
    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblName(11) As Label

        Public Sub New()
            BackColor = Color.Navy
            Size = New Size(800, 80)
            For i As Integer = 0 To 11
                mlblName(i) = New Label With {.AutoSize = True, .ForeColor = Color.White, .Name = "lblHP" & i}
                Controls.Add(mlblName(i))
            Next
            mlblName(0).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            mlblName(0).AutoSize = False
            mlblName(0).TextAlign = ContentAlignment.MiddleCenter
            mlblName(0).SetBounds(150, 20, 500, 40)
            mlblName(1).Location = New Point(8, 8)
            mlblName(2).Location = New Point(8, 28)
            mlblName(11).Location = New Point(8, 52)
            For i As Integer = 3 To 10
                mlblName(i).Location = New Point(660 + ((i - 3) Mod 2) * 70, 8 + ((i - 3) \ 2) * 17)
            Next
        End Sub

        Public Sub mcntHP_Init()
            ReDim mcntHP_NAME(11)
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace

Namespace cntFkeyPanel86

    ''' <summary>
    ''' Function keys F1–F12 (1–12) and their shift row (13–24), a message line and a progress
    ''' bar. A key whose mcntFPintF_FUNC is True is shown, and pressing or clicking it raises
    ''' cntFkey_Down.
    ''' </summary>
    Public Class cntFkeyPanel86
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public ReadOnly btnFkey(24) As Button
        Public ReadOnly lblMsg As New Label With {.Location = New Point(4, 2), .Size = New Size(580, 18), .ForeColor = Color.Blue}
        Public ReadOnly pbar As New ProgressBar With {.Location = New Point(590, 2), .Size = New Size(200, 16)}

        ''' <summary>A button that never takes the focus from the entry boxes.</summary>
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Sub New()
            Size = New Size(796, 99)
            Controls.AddRange(New Control() {lblMsg, pbar})
            For i As Integer = 1 To 24
                Dim intKey As Integer = i
                btnFkey(i) = New FkeyButton With {.Name = "btnF" & i, .Visible = False,
                    .Bounds = New Rectangle(2 + ((i - 1) Mod 12) * 66, 22 + ((i - 1) \ 12) * 38, 64, 36)}
                AddHandler btnFkey(i).Click, Sub() cntFkey_Down_Chk(intKey)
                Controls.Add(btnFkey(i))
            Next
        End Sub

        Public Sub mcntFP_Init()
            ReDim mcntFPintF_FUNC(24), mcntFPstrL_NAME(24), mcntFPstrB_NAME(24), mcntFPcolBColor(24), mcntFPcolFColor(24), mcntFPintPbar(1)
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>Redraws 1 the keys, 5 the message line, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intPart As Integer)
            Select Case intPart
                Case 1
                    For i As Integer = 1 To 24
                        btnFkey(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        btnFkey(i).BackColor = If(mcntFPcolBColor(i).IsEmpty, SystemColors.Control, mcntFPcolBColor(i))
                        btnFkey(i).ForeColor = If(mcntFPcolFColor(i).IsEmpty, SystemColors.ControlText, mcntFPcolFColor(i))
                        btnFkey(i).Visible = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    lblMsg.Refresh()
                Case 6
                    pbar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    pbar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pbar.Maximum))
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down(n) when key n is on.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 And intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

    End Class

End Namespace

Namespace cntFkeyPanel
    ''' <summary>The function-key panel under its older name.</summary>
    Public Class cntFkeyPanel
        Inherits cntFkeyPanel86.cntFkeyPanel86
    End Class
End Namespace

Namespace NnsTextBox
    ''' <summary>The maker's entry box: a plain text box.</summary>
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
