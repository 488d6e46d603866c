''' <summary>
''' Issues 3 and 5: what Fncデーター取得 reads for the store and month on the screen, through the
''' given SQL, the Oracle stand-in and the accounting-month rule.
''' </summary>
Public Class FetchTests
    ''' <summary>
    ''' Fetch types into both boxes through TypeInto so their Leave checks run, as when a user fills
    ''' the screen. It then invokes Fncデーター取得 inside the running program and keeps gdtbMain in dtb,
    ''' because RunProgram returns only after F1 has ended the program.
    ''' </summary>
    Private Function Fetch(ByVal strTenpo As String, ByVal strMonth As String) As DataTable
        Dim dtb As DataTable = Nothing
        RunProgram(Sub(host)
                       TypeInto(gFrmプリント範囲.txt店舗From, strTenpo)
                       TypeInto(gFrmプリント範囲.txt年月From, strMonth)
                       Assert.True(Invoke(host, "Fncデーター取得"))
                       dtb = gdtbMain
                   End Sub)
        Return dtb
    End Function

    ''' <summary>
    ''' Each row becomes KYAKU/DENP/GYO, joined with ';', so one string comparison checks both which
    ''' rows came back and their order.
    ''' </summary>
    Private Function Keys(ByVal dtb As DataTable) As String
        Return String.Join(";", dtb.Rows.Cast(Of DataRow).Select(Function(r) r("KYAKU") & "/" & r("DENP") & "/" & r("GYO")))
    End Function

    <Fact>
    Public Sub Fetch_takes_balance_lines_of_store_and_month_sorted_with_tax_and_customer_rules()
        ResetData(20)
        Sql("INSERT INTO KMF (KAISYA, CD, NM) VALUES (1, '100', '顧客Ａ'), (2, '200', '他社顧客')")
        AddOrder(20261201, 1, "200", 7, 2, 1000)
        AddOrder(20261201, 1, "200", 7, 1, 500)
        AddOrder(20261201, 6, "100", 9, 1, 300)
        AddOrder(20261201, 6, "100", 9, 2, 300)                      ' deleted line
        AddOrder(20261201, 6, "100", 9, 3, 300)                      ' no balance
        AddOrder(20261202, 2, "300", 1, 1, 300)                      ' deleted header
        AddOrder(20261203, 3, "300", 2, 1, 300)                      ' summed header
        AddOrder(20261204, 4, "300", 3, 1, 300, intTenpo:=13)        ' other store
        AddOrder(20261205, 5, "300", 4, 1, 300)                      ' other company
        ' These updates turn plain orders into the excluded cases named above. The company-2 case
        ' changes both the header (JUTZT) and the line (JUTZM).
        Sql("UPDATE JUTZM SET TAXKUBN = 1 WHERE KYAKU = '200' AND GYO = 2",
            "UPDATE JUTZM SET DELDATE = 20261210 WHERE KYAKU = '100' AND GYO = 2",
            "UPDATE JUTZM SET URIZAN = 0 WHERE KYAKU = '100' AND GYO = 3",
            "UPDATE JUTZT SET DELDATE = 20261210 WHERE SEQ = 2",
            "UPDATE JUTZT SET SUMIFLAG = 1 WHERE SEQ = 3",
            "UPDATE JUTZT SET KAISYA = 2 WHERE SEQ = 5", "UPDATE JUTZM SET KAISYA = 2 WHERE SEQ = 5")

        Dim dtb As DataTable = Fetch("12", "2026/12")

        Assert.Equal("100/9/1;200/7/1;200/7/2", Keys(dtb))
        Assert.Equal("顧客Ａ", dtb.Rows(0)("KYAKUNM"))
        ' Customer 200 has a KMF row only under company 2, so its name comes back as a single
        ' space.
        Assert.Equal(" ", dtb.Rows(1)("KYAKUNM"))
        ' Row 2 (200/7/2) has TAXKUBN 1. Its UKIN 110 and UKEI 1100 are the UKINS/UKEIS that
        ' AddOrder writes (100 × 1.1, 1000 × 1.1). The untaxed row 1 keeps UKIN 100 and UKEI 500.
        Assert.Equal(110D, CDec(dtb.Rows(2)("UKIN")))
        Assert.Equal(1100D, CDec(dtb.Rows(2)("UKEI")))
        Assert.Equal(100D, CDec(dtb.Rows(1)("UKIN")))
        Assert.Equal(500D, CDec(dtb.Rows(1)("UKEI")))
    End Sub

    <Fact>
    Public Sub Fetch_reads_the_accounting_month_of_the_closing_day()
        ResetData(20)
        AddOrder(20261120, 1, "100", 1, 1, 100)
        AddOrder(20261121, 2, "100", 2, 1, 100)
        AddOrder(20261220, 3, "100", 3, 1, 100)
        AddOrder(20261221, 4, "100", 4, 1, 100)

        ' With closing day 20, month 202612 (entered without a slash) covers 20261121 to 20261220.
        ' The orders of 11/20 and 12/21 fall outside it, leaving slips 2 and 3.
        Assert.Equal("100/2/1;100/3/1", Keys(Fetch("12", "202612")))
    End Sub

    <Theory>
    <InlineData(0, 20261201, 20261201, 20261231)>
    <InlineData(30, 20270201, 20270131, 20270228)>
    <InlineData(20, 20270101, 20261221, 20270120)>
    Public Sub Month_range_edges(ByVal intSime As Integer, ByVal intDate As Integer, ByVal intStart As Integer, ByVal intEnd As Integer)
        ' Fnc日付範囲取得 must accept the dates before Fnc年月範囲取得 fills the month bounds. With closing
        ' day 0, 20261201 maps to Dec 1–31. With closing day 30, 20270201 maps to Jan 31–Feb 28.
        ' With closing day 20, 20270101 maps to 20261221–20270120, crossing the year.
        Dim obj As New cls共通.mCls日付管理 With {.mint締日 = intSime, .mintStartDate = intDate, .mintEndDate = intDate}
        Assert.True(obj.Fnc日付範囲取得())
        obj.Fnc年月範囲取得()
        Assert.Equal(intStart, obj.mintStart月日付)
        Assert.Equal(intEnd, obj.mintEnd月日付)
    End Sub

    <Fact>
    Public Sub Date_range_refuses_unreal_dates_and_a_start_after_the_end()
        ' 20270230 is not a real date, and 20261202 is after 20261201, so both ranges are refused.
        Assert.False(New cls共通.mCls日付管理 With {.mintStartDate = 20270230, .mintEndDate = 20270301}.Fnc日付範囲取得())
        Assert.False(New cls共通.mCls日付管理 With {.mintStartDate = 20261202, .mintEndDate = 20261201}.Fnc日付範囲取得())
    End Sub
End Class
