' Stand-in for the report engine: PDF export of the laid-out pages through PDFsharp with IPA Gothic.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    <Flags>
    Public Enum PdfPermissions
        None = 0
        AllowPrint = 4
        AllowModify = 8
        AllowCopy = 16
        AllowModifyAnnotations = 32
        AllowFillIn = 256
        AllowAccessibleReaders = 512
        AllowAssembly = 1024
    End Enum

    Public Class PdfSecurity
        Public Permissions As PdfPermissions
    End Class

    Public Class PdfExport
        ''' <summary>
        ''' Export never reads these permissions, so the PDF is written without restrictions, unlike
        ''' the real export, which applies them.
        ''' </summary>
        Public ReadOnly Security As New PdfSecurity

        Shared Sub New()
            GlobalFontSettings.FontResolver = New IpaFontResolver
        End Sub

        Public Sub Export(ByVal objDoc As DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            Const F As Double = 0.72    '1/100 インチ → ポイント
            Using pdf As New PdfDocument
                For Each pg In objDoc.Pages
                    Dim pp As PdfPage = pdf.AddPage()
                    pp.Width = XUnit.FromPoint(objDoc.msngW * F)
                    pp.Height = XUnit.FromPoint(objDoc.msngH * F)
                    Using g As XGraphics = XGraphics.FromPdfPage(pp)
                        For Each c In pg.Items
                            Dim r As New XRect(c.mrct.X * F, c.mrct.Y * F, c.mrct.Width * F, c.mrct.Height * F)
                            If TypeOf c Is Line Then
                                g.DrawLine(New XPen(XColors.Black, 0.5), r.Left, r.Top, r.Right, r.Bottom)
                            Else
                                g.DrawString(c.Text, New XFont("IPAGothic", c.msngSize, If(c.mblnBold, XFontStyleEx.Bold, XFontStyleEx.Regular), New XPdfFontOptions(PdfFontEncoding.Unicode)),
                                             XBrushes.Black, r, New XStringFormat With {.Alignment = c.mintAlign, .LineAlignment = XLineAlignment.Center})
                            End If
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class

    'どの書体名も IPA ゴシックにする
    Friend Class IpaFontResolver
        Implements IFontResolver
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("ipag", bold, italic)
        End Function
        ''' <summary>
        ''' Every typeface loads this one file, so export throws where the file is missing. The real
        ''' export uses the report's own fonts.
        ''' </summary>
        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

End Namespace
