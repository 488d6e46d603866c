''' <summary>
''' Issues 4, 7 and 8: the outputs of a fetch (CSV, PDF, preview) and the name caches, run through
''' the program's own code after the print-range screen has come up.
''' </summary>
Public Class OutputTests
    Private Sub AddLines(ByVal intCount As Integer)
        ResetData(20)
        Sql("INSERT INTO KMF (KAISYA, CD, NM) VALUES (1, '0312345678', '東京商事')")
        For intI As Integer = 1 To intCount
            AddOrder(20261201, intI \ 10 + 1, If(intI <= 10, "0312345678", "0698765432"), intI \ 10 + 1, intI Mod 10 + 1, 1000 * intI,
                     intNDate:=If(intI = 1, 0, 20261225), lngJan:=If(intI = 2, 12345, 4901234567894))
        Next
    End Sub

    ''' <summary>Closes the report window once it is up, after reading its page count.</summary>
    Private Function WatchReport() As Func(Of Integer)
        Dim intPages As Integer = -1
        ' The timer ticks on the program's UI thread, because act runs there. Once the report
        ' window's viewer has pages, it keeps the count and closes the window, so a modal show can
        ' return. The returned function reads the count, and -1 means no pages were ever seen.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As mFrmRptPrint = Application.OpenForms.OfType(Of mFrmRptPrint)().FirstOrDefault()
                                 If frm IsNot Nothing AndAlso frm.Viewer1.Document IsNot Nothing AndAlso frm.Viewer1.Document.Pages.Count > 0 Then
                                     intPages = frm.Viewer1.Document.Pages.Count
                                     tmr.Stop()
                                     frm.Close()
                                 End If
                             End Sub
        tmr.Start()
        Return Function() intPages
    End Function

    Private Sub Enter(ByVal strTenpo As String, ByVal strMonth As String)
        TypeInto(gFrmプリント範囲.txt店舗From, strTenpo)
        TypeInto(gFrmプリント範囲.txt年月From, strMonth)
    End Sub

    <Fact>
    Public Sub F5_previews_the_fetched_report()
        AddLines(3)
        Dim fncPages As Func(Of Integer) = Nothing
        RunProgram(Sub(host)
                       Enter("12", "2026/12")
                       fncPages = WatchReport()
                       ' F5 opens the preview, and the watch timer closes it, so act finishes and
                       ' F1 can end the program.
                       PressKey(gFrmプリント範囲, Keys.F5)
                   End Sub)
        Assert.Equal(1, fncPages())
    End Sub

    <Fact>
    Public Sub F7_path_writes_the_report_as_PDF_with_groups_pages_and_total()
        AddLines(45)
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), "okm0309_test.pdf")
        File.Delete(strPdf)
        RunProgram(Sub(host)
                       Enter("12", "2026/12")
                       ' The report is shown modally here after a direct fetch, with the output
                       ' file name and gintPrintType 3 set as the F7 path expects.
                       Assert.True(Invoke(host, "Fncデーター取得"))
                       gobjCommDB.mstrCSV_Write_File_Name = strPdf
                       gintPrintType = 3
                       WatchReport()
                       Call New mFrmRptPrint().ShowDialog()
                   End Sub)
        ' pdftotext writes the layout text to standard output. Pages are split on form feed
        ' (ChrW(12)), and blank pieces are dropped.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout " & strPdf & " -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim strText As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Dim strPages() As String = strText.Split(ChrW(12)).Where(Function(s) s.Trim <> "").ToArray()
        Assert.True(strPages.Length >= 2, "one page only")
        Assert.Contains("荷造残一覧表", strPages(1))
        Assert.Contains("2026 年 12 月度", strPages(0))
        Assert.Contains("12 本店", strPages(0))
        Assert.Contains("東京商事", strText)
        Assert.Contains("0698765432", strText)
        Assert.Contains("4901234567894", strText)
        Assert.Matches("(?m)^\s*12345\s", strText)
        ' Of the 45 lines, only intI 1 has NDATE 0, so 44 print 2026/12/25.
        Assert.Equal(44, System.Text.RegularExpressions.Regex.Matches(strText, "2026/12/25").Count)
        ' 1000 × (1 + … + 45) = 1000 × 1035 = 1,035,000.
        Assert.Matches("合計\s+1,035,000", strText)
    End Sub

    <Fact>
    Public Sub CSV_writes_head_titles_and_rows_in_Shift_JIS()
        AddLines(2)
        Dim strCsv As String = Path.Combine(Path.GetTempPath(), "okm0309_test.csv")
        RunProgram(Sub(host)
                       Enter("12", "2026/12")
                       Assert.True(Invoke(host, "Fncデーター取得"))
                       gobjCommDB.mstrCSV_Write_File_Name = strCsv
                       Assert.True(Invoke(host, "fncCSV_Write_Head"))
                       Assert.True(Invoke(host, "fncCSV_Write_Item"))
                   End Sub)
        Dim strLines() As String = File.ReadAllLines(strCsv, System.Text.Encoding.GetEncoding("Shift_JIS")).Where(Function(s) s <> "").ToArray()
        Assert.Equal({"荷造残一覧表(OKM0309)",
                      "顧客電話,顧客名,受注No,商品NO,商品名,フロアー,入数,受注数,売上残,受注単価,金額,出荷予定日,",
                      "0312345678,東京商事,1,4901234567894,商品2,3,6,2,2,100,1000,0,",
                      "0312345678,東京商事,1,12345,商品3,3,6,2,2,100,2000,20261225,"}, strLines)
    End Sub

    <Fact>
    Public Sub Product_and_customer_names_come_from_the_masters_then_from_the_caches()
        ResetData()
        Sql("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, FLOOR, IRISUU) VALUES (1, 0, 4901234567894, 'りんご', 2, 12)",
            "INSERT INTO KMF (KAISYA, CD, NM) VALUES (1, 'A1', '東京商事')")
        RunProgram(Sub(host)
                       ' The first lookups read the masters. After their rows are deleted, the
                       ' same answers can only come from the caches, including IRISUU 12 stored
                       ' under the JAN as a Long key.
                       Assert.Equal("りんご", gFnc商品情報取得(0, 4901234567894))
                       ' The first lookup passes " A1" with a leading space and the cached one
                       ' passes "A1", so both forms must reach the same customer entry.
                       Assert.Equal("東京商事", gFnc顧客名称取得(" A1"))
                       Sql("DELETE FROM SYOHN", "DELETE FROM KMF")
                       Assert.Equal("りんご", gFnc商品情報取得(0, 4901234567894))
                       Assert.Equal(12, gdtbSyohn_Sub.Rows.Find(4901234567894L)("IRISUU"))
                       Assert.Equal("東京商事", gFnc顧客名称取得("A1"))
                       ' A code found neither in KMF nor in the cache gives an empty string.
                       Assert.Equal("", gFnc顧客名称取得("B2"))
                   End Sub)
    End Sub
End Class
