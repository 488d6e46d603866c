' Stand-in for the report engine: the preview control (pages at Zoom with a toolbar).
Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
    End Enum

    Public Class TableOfContents
        Public Text As String
        Public Width As Integer
    End Class

    '頁の表示面
    Public Class ReportViewer
        Inherits Panel
        ''' <summary>
        ''' These three fields are stored but never read. The stub always paints a single page,
        ''' where the real viewer can show several at once.
        ''' </summary>
        Public MultiplePageCols As Integer
        Public MultiplePageRows As Integer
        Public ViewType As ViewType
        Friend mobjDoc As New DataDynamics.ActiveReports.Document.Document
        Private msngZoom As Single = 1
        Private mintPage As Integer

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.Gray
            TabStop = True
            SetStyle(ControlStyles.Selectable, True)
        End Sub

        Public Property Zoom As Single
            Get
                Return msngZoom
            End Get
            Set(ByVal value As Single)
                msngZoom = value
                subRefresh()
            End Set
        End Property

        Public Property CurrentPage As Integer
            Get
                Return mintPage
            End Get
            Set(ByVal value As Integer)
                mintPage = Math.Max(0, Math.Min(value, mobjDoc.Pages.Count - 1))
                Invalidate()
            End Set
        End Property

        '画面は 96 dpi
        Private Function fncF() As Single
            fncF = msngZoom * 0.96!
        End Function

        Friend Sub subRefresh()
            AutoScrollMinSize = New Size(CInt(mobjDoc.msngW * fncF()) + 20, CInt(mobjDoc.msngH * fncF()) + 20)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mintPage >= mobjDoc.Pages.Count Then Exit Sub
            e.Graphics.TranslateTransform(AutoScrollPosition.X + 10, AutoScrollPosition.Y + 10)
            e.Graphics.FillRectangle(Brushes.White, 0, 0, mobjDoc.msngW * fncF(), mobjDoc.msngH * fncF())
            mobjDoc.subDraw(e.Graphics, mobjDoc.Pages(mintPage), fncF())
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub
    End Class

    Public Class Viewer
        Inherits UserControl
        Public Event ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs)
        Public ReadOnly ReportViewer As New ReportViewer
        ''' <summary>
        ''' Holds only Text and Width and is never displayed, unlike the real viewer's table of
        ''' contents pane.
        ''' </summary>
        Public ReadOnly TableOfContents As New TableOfContents
        Public ReadOnly Toolbar As New DataDynamics.ActiveReports.Toolbar.Toolbar

        Public Sub New()
            Dim intI As Integer
            ReportViewer.Dock = DockStyle.Fill
            Controls.Add(ReportViewer)
            Controls.Add(Toolbar)
            '既定ツール（2 先頭ページ、4 ページ終端）
            For Each strNm In {"前ページ", "次ページ", "先頭ページ", "縮小", "ページ終端", "拡大"}
                intI += 1
                Toolbar.Tools.Insert(intI, New DataDynamics.ActiveReports.Toolbar.Button With {.Caption = strNm, .ToolTip = strNm, .Id = intI})
            Next
            AddHandler Toolbar.ItemClicked, AddressOf subToolClick
            AddHandler ReportViewer.KeyDown, Sub(s, e) OnKeyDown(e)
        End Sub

        Public Property Document As DataDynamics.ActiveReports.Document.Document
            Get
                Return ReportViewer.mobjDoc
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.Document.Document)
                ReportViewer.mobjDoc = value
                AddHandler value.Changed, AddressOf ReportViewer.subRefresh
                ReportViewer.CurrentPage = 0
                ReportViewer.subRefresh()
            End Set
        End Property

        Private Sub subToolClick(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
            Dim btn As DataDynamics.ActiveReports.Toolbar.Button = e.ClickedItem.Tag
            With ReportViewer
                Select Case btn.Id
                    Case 1 : .CurrentPage -= 1
                    Case 2 : .CurrentPage += 1
                    Case 3 : .CurrentPage = 0
                    Case 4 : .Zoom /= 1.25!
                    Case 5 : .CurrentPage = Integer.MaxValue - 1
                    Case 6 : .Zoom *= 1.25!
                End Select
            End With
            RaiseEvent ToolClick(Me, New DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs(btn))
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text
        TextAndIcon
    End Enum

    Public Class Button
        Public Caption As String
        Public ToolTip As String
        Public ImageIndex As Integer
        Public ButtonStyle As ButtonStyle
        Public Id As Integer
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As Button
        Public Sub New(ByVal btn As Button)
            Tool = btn
        End Sub
    End Class

    Public Class Toolbar
        Inherits ToolStrip
        Public ReadOnly Tools As Tools
        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            Tools = New Tools(Me)
        End Sub
    End Class

    '位置を越える Insert は末尾に追加
    Public Class Tools
        Private ReadOnly mts As ToolStrip
        Friend Sub New(ByVal ts As ToolStrip)
            mts = ts
        End Sub
        Public Sub RemoveAt(ByVal intI As Integer)
            mts.Items.RemoveAt(intI)
        End Sub
        Public Sub Insert(ByVal intI As Integer, ByVal btn As Button)
            mts.Items.Insert(Math.Min(intI, mts.Items.Count), New ToolStripButton(btn.Caption) With {.ToolTipText = btn.ToolTip, .Tag = btn})
        End Sub
    End Class

End Namespace
