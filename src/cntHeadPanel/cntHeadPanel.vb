Namespace cntHeadPanel
    ''' <summary>ヘッダー: 0 タイトル 1 システム 2 バージョン 3-8 店舗/端末/担当者 9 担当者名 11 プリンター</summary>
    Public Class cntHeadPanel
        Inherits UserControl
        ''' <summary>
        ''' Callers write these texts and then call mcntHP_Disp; the labels do not change before
        ''' that call.
        ''' </summary>
        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label

        Public Sub New()
            ' Gives the left offset of each label by index. The loop below puts labels 0, 1 and 2
            ' on the top row at y 6 and all the others at y 40, so slot 10 starts at the
            ' lower-left edge.
            Dim intX() As Integer = {10, 780, 900, 10, 90, 180, 260, 330, 400, 460, 0, 700}
            Height = 64
            TabStop = False
            Dock = DockStyle.Top
            BackColor = Color.Navy
            ForeColor = Color.White
            For intI As Integer = 0 To 11
                mlbl(intI) = New Label With {.AutoSize = True, .Location = New Point(intX(intI), If(intI = 0 Or intI = 1 Or intI = 2, 6, 40))}
                Controls.Add(mlbl(intI))
            Next
            mlbl(0).Font = New Font("IPAGothic", 16, FontStyle.Bold)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 11
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 11
                mlbl(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
