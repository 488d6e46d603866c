' Stand-in for the report engine: the report, its sections and controls. Run lays the sections out on pages.
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)
        Public Overloads Sub Add(ByVal strName As String)
            Item(strName) = New Field
        End Sub
    End Class

    '帳票コントロール（レイアウト値は 1/100 インチ）
    Public Class ARControl
        Public Text As String
        Public Visible As Boolean = True
        Friend mrct As RectangleF
        Friend mstrField As String
        Friend mstrSummary As String
        Friend msngSize As Single
        Friend mblnBold As Boolean
        Friend mintAlign As StringAlignment
        Friend mdecSum As Decimal

        '頁に置く写し
        Friend Function fncCopy(ByVal strText As String, ByVal sngY As Single) As ARControl
            fncCopy = CType(MemberwiseClone(), ARControl)
            fncCopy.Text = strText
            fncCopy.mrct.Offset(0, sngY)
        End Function
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryRunning As SummaryRunning
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Controls As New List(Of ARControl)
        Friend msngHeight As Single
        Friend mstrField As String
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class ActiveReport
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Fields As New FieldCollection
        Public Sections As New Dictionary(Of String, Section)
        Public ReadOnly Document As New DataDynamics.ActiveReports.Document.Document

        Private mpg As DataDynamics.ActiveReports.Document.Page
        Private msngY As Single

        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        'レイアウト（XML）を型のアセンブリの埋め込みリソースから読む
        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
            Dim xd As New Xml.XmlDocument
            xd.Load(typ.Assembly.GetManifestResourceStream(strName))
            With Document
                .msngW = Val(xd.DocumentElement.GetAttribute("Width"))
                .msngH = Val(xd.DocumentElement.GetAttribute("Height"))
                .msngM = Val(xd.DocumentElement.GetAttribute("Margin"))
            End With
            For Each xs As Xml.XmlElement In xd.DocumentElement.SelectNodes("*")
                Dim sec As Section = fncNew(xs.Name)
                sec.msngHeight = Val(xs.GetAttribute("Height"))
                sec.mstrField = xs.GetAttribute("DataField")
                For Each xc As Xml.XmlElement In xs.SelectNodes("*")
                    Dim ctl As ARControl = fncNew(xc.Name)
                    With ctl
                        .mrct = New RectangleF(Val(xc.GetAttribute("Left")), Val(xc.GetAttribute("Top")), Val(xc.GetAttribute("Width")), Val(xc.GetAttribute("Height")))
                        .Text = xc.InnerText
                        .mstrField = xc.GetAttribute("DataField")
                        .mstrSummary = xc.GetAttribute("Summary")
                        .msngSize = If(xc.HasAttribute("Size"), Val(xc.GetAttribute("Size")), 9)
                        .mblnBold = xc.HasAttribute("Bold")
                        If xc.HasAttribute("Align") Then .mintAlign = [Enum].Parse(GetType(StringAlignment), xc.GetAttribute("Align"))
                    End With
                    sec.Controls.Add(ctl)
                Next
                Sections.Add(xs.GetAttribute("Name"), sec)
            Next
        End Sub

        Private Function fncNew(ByVal strType As String) As Object
            fncNew = GetType(Section).Assembly.CreateInstance("DataDynamics.ActiveReports." & strType)
        End Function

        Private Function fncSec(ByVal typ As Type) As Section
            fncSec = Sections.Values.FirstOrDefault(Function(s) s.GetType() Is typ)
        End Function

        Public Sub Run(Optional ByVal blnSync As Boolean = True)
            Dim e As New FetchEventArgs
            ' Only the first GroupHeader and GroupFooter are used, so this stub lays out one group
            ' level, where the real engine can nest several.
            Dim grpH As Section = fncSec(GetType(GroupHeader))
            Dim grpF As Section = fncSec(GetType(GroupFooter))
            ' Only controls whose Summary is GrandTotal are summed, over every record. The
            ' group-level and page-level running summaries of the real engine are not computed.
            Dim lstSum As List(Of ARControl) = Sections.Values.SelectMany(Function(s) s.Controls).Where(Function(c) c.mstrSummary = "GrandTotal").ToList
            Dim objKey As Object = Nothing
            Dim blnGrp As Boolean = False

            Document.Pages.Clear()
            mpg = Nothing
            lstSum.ForEach(Sub(c) c.mdecSum = 0)
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            subPut(fncSec(GetType(ReportHeader)))
            Do
                e.EOF = True
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                'グループの切替
                If grpH IsNot Nothing AndAlso (Not blnGrp OrElse Not Equals(Fields(grpH.mstrField).Value, objKey)) Then
                    If blnGrp Then subPut(grpF)
                    subPut(grpH, fncH(GetType(Detail)))
                    objKey = Fields(grpH.mstrField).Value
                    blnGrp = True
                End If
                For Each c In lstSum
                    c.mdecSum += Val(Replace(CStr(Fields(c.mstrField).Value), ",", ""))
                Next
                subPut(fncSec(GetType(Detail)))
            Loop
            If blnGrp Then subPut(grpF)
            subPut(fncSec(GetType(ReportFooter)))
            subPageEnd()
            '総頁数
            For Each pg In Document.Pages
                For Each c In pg.Items.OfType(Of TextBox).Where(Function(t) t.mstrSummary = "PageCount" AndAlso t.SummaryRunning = SummaryRunning.None)
                    c.Text = CStr(Document.Pages.Count)
                Next
            Next
            Document.subChanged()
        End Sub

        '頁に収まらなければ改頁（頁フッター・次頁の頁ヘッダー）。sngNext は同じ頁に続けて要る高さ
        Private Sub subPut(ByVal sec As Section, Optional ByVal sngNext As Single = 0)
            If sec Is Nothing Then Exit Sub
            If mpg Is Nothing OrElse msngY + sec.msngHeight + sngNext > Document.msngH - Document.msngM - fncH(GetType(PageFooter)) Then
                If mpg IsNot Nothing Then subPageEnd()
                mpg = New DataDynamics.ActiveReports.Document.Page
                Document.Pages.Add(mpg)
                msngY = Document.msngM
                subDraw(fncSec(GetType(PageHeader)))
            End If
            subDraw(sec)
        End Sub

        Private Function fncH(ByVal typ As Type) As Single
            Dim sec As Section = fncSec(typ)
            fncH = If(sec Is Nothing, 0, sec.msngHeight)
        End Function

        Private Sub subPageEnd()
            msngY = Document.msngH - Document.msngM - fncH(GetType(PageFooter))
            subDraw(fncSec(GetType(PageFooter)))
        End Sub

        Private Sub subDraw(ByVal sec As Section)
            If sec Is Nothing Then Exit Sub
            For Each c In sec.Controls.Where(Function(x) x.Visible)
                Dim strText As String = c.Text
                ' Field values are shown through CStr with no output format, unlike the real
                ' TextBox, which formats them by its OutputFormat.
                If c.mstrField <> "" Then strText = CStr(Fields(c.mstrField).Value)
                If c.mstrSummary = "GrandTotal" Then strText = Format(c.mdecSum, "#,##0")
                If c.mstrSummary = "PageCount" Then strText = CStr(Document.Pages.Count)
                mpg.Items.Add(c.fncCopy(strText, msngY))
            Next
            msngY += sec.msngHeight
        End Sub
    End Class

End Namespace
