' Stand-in for the report engine: the laid-out document (pages of positioned texts and lines) and its printing.
Namespace DataDynamics.ActiveReports.Document

    Public Class Page
        Friend Items As New List(Of ARControl)
    End Class

    Public Class Document
        Public Pages As New List(Of Page)
        Public ReadOnly Printer As Printer
        '用紙・余白（1/100 インチ、既定は A4 横）
        Friend msngW As Single = 1169
        Friend msngH As Single = 827
        Friend msngM As Single = 30
        Friend Event Changed()

        Public Sub New()
            Printer = New Printer(Me)
        End Sub

        Friend Sub subChanged()
            RaiseEvent Changed()
        End Sub

        ''' <summary>
        ''' blnThread is ignored and printing runs on the calling thread, whereas the real method
        ''' can print on a separate thread.
        ''' </summary>
        Public Sub Print(ByVal blnDialog As Boolean, ByVal blnStatus As Boolean, ByVal blnThread As Boolean)
            If blnDialog Then
                Using dlg As New PrintDialog With {.Document = Printer, .AllowSomePages = True}
                    If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
                End Using
            End If
            Printer.PrintController = If(blnStatus, New PrintControllerWithStatusDialog(New Printing.StandardPrintController), New Printing.StandardPrintController)
            Printer.Print()
        End Sub

        '頁を描く（sngF = 1/100 インチあたりのワールド単位）
        Friend Sub subDraw(ByVal g As Graphics, ByVal pg As Page, ByVal sngF As Single)
            For Each c In pg.Items
                Dim r As New RectangleF(c.mrct.X * sngF, c.mrct.Y * sngF, c.mrct.Width * sngF, c.mrct.Height * sngF)
                If TypeOf c Is Line Then
                    g.DrawLine(Pens.Black, r.Left, r.Top, r.Right, r.Bottom)
                Else
                    ' Every text is drawn in IPA Gothic at the layout's size and weight, where the
                    ' real engine uses each control's own font.
                    Using fnt As New Font("IPAGothic", c.msngSize * sngF * 100 / 72, If(c.mblnBold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World),
                          sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = c.mintAlign, .LineAlignment = StringAlignment.Center}
                        g.DrawString(c.Text, fnt, Brushes.Black, r, sf)
                    End Using
                End If
            Next
        End Sub
    End Class

    Public Class Printer
        Inherits Printing.PrintDocument
        Private ReadOnly mobjDoc As Document
        Private mintPage As Integer
        Private mintLast As Integer

        Friend Sub New(ByVal objDoc As Document)
            mobjDoc = objDoc
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
            DefaultPageSettings.Landscape = True
            mintPage = 0
            mintLast = mobjDoc.Pages.Count - 1
            If PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
                mintPage = PrinterSettings.FromPage - 1
                mintLast = Math.Min(PrinterSettings.ToPage, mobjDoc.Pages.Count) - 1
            End If
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)
            e.Graphics.PageUnit = GraphicsUnit.Point     'Mono は Display 単位だと文字位置がずれる
            mobjDoc.subDraw(e.Graphics, mobjDoc.Pages(mintPage), 0.72)
            mintPage += 1
            e.HasMorePages = mintPage <= mintLast
            'Mono は用紙を横にしたうえ CUPS にも landscape を渡し二重に回すので、最終頁で戻す
            If Not e.HasMorePages Then DefaultPageSettings.Landscape = False
            MyBase.OnPrintPage(e)
        End Sub
    End Class

End Namespace
