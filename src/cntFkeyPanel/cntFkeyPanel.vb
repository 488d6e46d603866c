Namespace cntFkeyPanel
    ''' <summary>ファンクションキーパネル: F1～F12 ボタン, メッセージ行, プログレスバー</summary>
    Public Class cntFkeyPanel
        Inherits UserControl
        ''' <summary>
        ''' Indexed by key number. The arrays hold 0–24, but only 1–12 are drawn. L_NAME is the top
        ''' caption line and B_NAME the second.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' Index 0 is the maximum and index 1 the current value.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer
        Public Event cntFP_Click(ByVal intFkey As Integer)

        ''' <summary>
        ''' Index 0 is unused. Buttons are 1–12.
        ''' </summary>
        Private mbtn(12) As FButton
        Private mlblMsg As New Label With {.Location = New Point(8, 6), .Size = New Size(700, 22), .BackColor = Color.White, .ForeColor = Color.Black, .BorderStyle = BorderStyle.FixedSingle}
        Private mpgb As New ProgressBar With {.Location = New Point(720, 6), .Size = New Size(260, 22), .Visible = False}

        'クリックでフォーカスを取らないボタン (入力ボックスの Leave を起こさない)
        Private Class FButton
            Inherits Button
            Public Sub New()
                ' Clicking does not take focus, so the active input box keeps focus and its Leave
                ' check does not run.
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class

        Public Sub New()
            Height = 96
            TabStop = False
            Dock = DockStyle.Bottom
            Controls.Add(mlblMsg)
            Controls.Add(mpgb)
            For intI As Integer = 1 To 12
                ' 80 px per key plus a 12 px gap after every 4 keys: key 5 sits at 8 + 4*80 + 12 =
                ' 340.
                mbtn(intI) = New FButton With {.Tag = intI, .Size = New Size(76, 52), .Location = New Point(8 + (intI - 1) * 80 + ((intI - 1) \ 4) * 12, 36)}
                AddHandler mbtn(intI).Click, Sub(s, e) RaiseEvent cntFP_Click(CInt(DirectCast(s, Button).Tag))
                Controls.Add(mbtn(intI))
            Next
            ' Buttons stay blank until cntsubFP_Disp(1) is called.
            mcntFP_Init()
        End Sub

        ''' <summary>
        ''' Only resets the data. Nothing is redrawn until cntsubFP_Disp.
        ''' </summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1 ボタン, 5 メッセージ, 6 プログレスバー (Pbar(0) 最大値 0 で非表示, Pbar(1) 値)</summary>
        Public Sub cntsubFP_Disp(ByVal intNo As Integer)
            Select Case intNo
                Case 1
                    For intI As Integer = 1 To 12
                        With mbtn(intI)
                            .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            ' Disabled buttons cannot be clicked, so cntFP_Click comes only from
                            ' enabled keys.
                            .Enabled = mcntFPintF_FUNC(intI)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpgb.Visible = mcntFPintPbar(0) > 0
                    If mpgb.Visible Then
                        mpgb.Maximum = mcntFPintPbar(0)
                        ' Value is capped at the maximum: max 100 with value 150 shows 100.
                        mpgb.Value = Math.Min(mcntFPintPbar(1), mcntFPintPbar(0))
                    End If
            End Select
        End Sub
    End Class
End Namespace
