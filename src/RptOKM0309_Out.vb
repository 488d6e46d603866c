' Builds an ActiveReports listing from the shared table gdtbMain, handing the engine one table row
' per FetchData call through unbound fields. The constructor loads the layout from an embedded rpx
' resource and binds each section and control to a field by name or position. DataInitialize then
' registers the field names, fills the nine column captions and sets the page-header title, print
' date, month and store from the print-range form. FetchData walks the table with the row cursor
' mintI until it passes the row count captured when the report was created.
Imports DataDynamics.ActiveReports            '//ActiveReportsネームスペース
Imports DataDynamics.ActiveReports.Document   '//ActiveReports.Documentネームスペース

Public Class RptOKM0309_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Row cursor into gdtbMain, advanced only by FetchData and never reset, so one instance reads
    ''' the table once.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' The row count is taken when the instance is constructed, so rows added to gdtbMain
    ''' afterwards are not printed.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count

    ''' <summary>
    ''' Sections stay Nothing until InitializeReport assigns them from the loaded layout.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHKYAKU As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFKYAKU As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label6 As DataDynamics.ActiveReports.Label
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private lblTENPO As DataDynamics.ActiveReports.Label
    Private lblHDATE As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblh05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblh08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblKYAKU As DataDynamics.ActiveReports.Label
    Private lblKYAKUNM As DataDynamics.ActiveReports.Label
    Private lblDENP As DataDynamics.ActiveReports.Label
    Private lblKOSU As DataDynamics.ActiveReports.Label
    Private lblJANDISP As DataDynamics.ActiveReports.Label
    Private lblJANNM As DataDynamics.ActiveReports.Label
    Private lblFLOOR As DataDynamics.ActiveReports.Label
    Private lblIRISU As DataDynamics.ActiveReports.Label
    Private lblURIZAN As DataDynamics.ActiveReports.Label
    Private lblUKIN As DataDynamics.ActiveReports.Label
    Private lblUKEI As DataDynamics.ActiveReports.Label
    Private lblNDATE As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Label2 As DataDynamics.ActiveReports.Label
    Private TextBox2 As DataDynamics.ActiveReports.TextBox


    '============================================================================================
    '■関数名 : RptProc_DataInitialize
    '
    '■機能  : DataInitializeイベント 
    '
    '■Argument  : sender As Object, e As System.EventArgs 
    '============================================================================================
    Private Sub RptOKM0309_Out_DataInitialize( _
                            ByVal sender As Object, _
                            ByVal e As System.EventArgs _
                            ) _
                            Handles Me.DataInitialize

        ' FetchData sets values through these exact names, so a name changed here must be changed
        ' there as well.
        Fields.Add("KYAKU_KEY") '得意先 + 伝票Ｎｏ 
        Fields.Add("KYAKU")
        Fields.Add("KYAKUNM")
        Fields.Add("DENP")
        Fields.Add("JANDISP")
        Fields.Add("JANNM")
        Fields.Add("FLOOR")
        Fields.Add("IRISU")
        Fields.Add("KOSU")
        Fields.Add("URIZAN")
        Fields.Add("UKIN")
        Fields.Add("UKEI")
        Fields.Add("NDATE")

        ' ヘッダー項目名称設定処理
        subヘッダー項目設定処理()


        '***合計頁に集計を行う*******
        '総ページ設定
        Me.txtTotalPage.SummaryRunning = SummaryRunning.All

        txtHead.Text = gHeaderTitle

        'レポートの各項目へ値を設定する
        lblDATE.Text = Format(Now(), "yyyy/MM/dd")
        ' The month text has its slash replaced, so "YYYY/MM" prints as "YYYY 年 MM 月度". The store
        ' code goes through CInt, so "007" prints as " 7 " followed by the store name, and
        ' non-numeric text makes the conversion fail.
        With gFrmプリント範囲
            lblHDATE.Text = Replace(.txt年月From.Text, "/", " 年 ") & " 月度"
            lblTENPO.Text = " " & Format(CInt(.txt店舗From.Text), "#0") & " " & .lbl店舗NmFrom.Text
        End With


    End Sub

    '============================================================================================
    '■関数名 : RptProc_FetchData
    '
    '■機能  : FetchDataイベント 
    '
    '■Argument  : sender As Object, eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs
    '■Return 　 : なし
    '============================================================================================
    Private Sub RptOKM0309_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' The cursor reaching the row count ends the data, so an empty table sets EOF on the first
        ' call and prints no detail rows.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True            '取得した行が終わりで終了
            Exit Sub
        End If

        Dim Dtr As DataRow = gdtbMain.Rows(mintI)

        ' The slip number is padded to 8 digits so distinct pairs cannot merge. Customer "12" with
        ' slip 345 gives "1200000345", while customer "123" with slip 45 gives "12300000045".
        ' Unpadded, both would be "12345".
        Fields("KYAKU_KEY").Value = CStr(Dtr.Item("KYAKU")) & Format(CInt(Dtr.Item("DENP")), "00000000")   '得意先 + 伝票Ｎｏ 
        Fields("KYAKU").Value = CStr(Dtr.Item("KYAKU"))
        Fields("KYAKUNM").Value = CStr(Dtr.Item("KYAKUNM"))
        Fields("DENP").Value = Format(CInt(Dtr.Item("DENP")), "#0")
        ' Codes above 99999999 are zero-padded to 13 digits, so 4901234567 prints as
        ' "0004901234567". Shorter codes print as they are, so 1234567 stays "1234567".
        If CLng(Dtr.Item("JANDISP")) > 99999999 Then
            Fields("JANDISP").Value = Format(CLng(Dtr.Item("JANDISP")), "0000000000000")
        Else
            Fields("JANDISP").Value = Format(CLng(Dtr.Item("JANDISP")), "#0")
        End If
        Fields("JANNM").Value = CStr(Dtr.Item("JANNM"))
        Fields("FLOOR").Value = Format(CInt(Dtr.Item("FLOOR")), "#0")
        Fields("IRISU").Value = Format(CInt(Dtr.Item("IRISU")), "#0")
        ' "#,##0" adds thousands separators, so 12345 prints as "12,345". Values beyond the
        ' Integer range make CInt fail.
        Fields("KOSU").Value = Format(CInt(Dtr.Item("KOSU")), "#,##0")
        Fields("URIZAN").Value = Format(CInt(Dtr.Item("URIZAN")), "#,##0")
        Fields("UKIN").Value = Format(CInt(Dtr.Item("UKIN")), "#,##0")
        Fields("UKEI").Value = Format(CInt(Dtr.Item("UKEI")), "#,##0")
        ' A zero date hides the label and leaves Fields("NDATE") holding the previous row's value.
        ' Visibility is set on every row because the label is shared across rows. A nonzero value
        ' such as 12345678 is printed as "1234/56/78".
        If CInt(Dtr.Item("NDATE")) = 0 Then
            lblNDATE.Visible = False
        Else
            lblNDATE.Visible = True
            Fields("NDATE").Value = Format(CInt(Dtr.Item("NDATE")), "0000/00/00")
        End If

        ' The cursor moves only after every field is set, so the next call reads the following
        ' row.
        mintI = mintI + 1            '処理カウンターアップ

        ' Tells the engine a row was supplied and it should call FetchData again.
        eArgs.EOF = False

    End Sub

    '============================================================================================
    '■関数名 : subヘッダー項目設定処理
    '
    '■機能  : ヘッダー項目に見出し名を設定する
    '
    '■Argument  : なし
    '■Return 　 : なし
    '============================================================================================
    Private Sub subヘッダー項目設定処理()

        Dim intCnt As Integer

        ' All nine captions come from the one entry of gudt帳票ヘッダー項目Data at index C_ヘッダー1, filling
        ' lblH01 through lblH09 in order.
        intCnt = C_ヘッダー1

        lblH01.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm1
        lblH02.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm2
        lblH03.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm3
        lblH04.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm4
        lblh05.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm5
        lblH06.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm6
        lblH07.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm7
        lblh08.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm8
        lblH09.Text = gudt帳票ヘッダー項目Data(intCnt).mstrHeaderNm9

    End Sub

    ''' <summary>
    ''' Field initializers, including the row-count capture, run before InitializeReport loads the
    ''' layout.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    Public Sub InitializeReport()
        ' The layout must be loaded first, because every following line looks up sections and
        ' controls that it creates.
        Me.LoadLayout(Me.GetType, "OKM0309.RptOKM0309_Out.rpx")
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHKYAKU = CType(Me.Sections("GrpHKYAKU"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFKYAKU = CType(Me.Sections("GrpFKYAKU"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Page-header controls are bound by position, so reordering controls in the rpx file
        ' either binds the wrong control or fails the cast.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label6 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblTENPO = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblHDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line1 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Line)
        Me.lblH01 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblh05 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblh08 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        ' The group header holds the customer code, customer name and slip number labels, in that
        ' order.
        Me.lblKYAKU = CType(Me.GrpHKYAKU.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblKYAKUNM = CType(Me.GrpHKYAKU.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblDENP = CType(Me.GrpHKYAKU.Controls(2), DataDynamics.ActiveReports.Label)
        ' The nine detail labels are bound by position, in the rpx order. That order differs from
        ' the order of the fields registered in DataInitialize.
        Me.lblKOSU = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblJANDISP = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblJANNM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblFLOOR = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblIRISU = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblURIZAN = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblUKIN = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblUKEI = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblNDATE = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        ' The report footer holds a line, a label and a text box at positions 0 to 2.
        Me.Line2 = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label2 = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.TextBox2 = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

End Class
