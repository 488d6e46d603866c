''' <summary>Issue 6: the print-range screen's checks, keys and master tables, as the program joins them.</summary>
Public Class ScreenTests
    <Fact>
    Public Sub Store_check_shows_the_name_or_flags_an_error_that_stops_the_output_keys()
        ResetData()
        RunProgram(Sub(host)
                       With gFrmプリント範囲
                           ' Store 12 has a TENPO row and shows its name. Store 99 has none, so
                           ' the label is cleared, the error flag is raised and the store message
                           ' is set.
                           TypeInto(.txt店舗From, "12")
                           Assert.Equal("本店", .lbl店舗NmFrom.Text)
                           Assert.False(.mblnERR_On)
                           TypeInto(.txt店舗From, "99")
                           Assert.Equal("", .lbl店舗NmFrom.Text)
                           Assert.True(.mblnERR_On)
                           Assert.StartsWith("店舗を設定してください。", .CntFP.mcntFPstrMsg)
                           TypeInto(.txt年月From, "2026/12")
                           ' With the error flag still raised, F8 answers the general input-error
                           ' message and gdtbMain stays empty.
                           PressKey(gFrmプリント範囲, Keys.F8)
                           Assert.Equal("入力内容にエラーがあります。", .CntFP.mcntFPstrMsg)
                           Assert.Equal(0, gdtbMain.Rows.Count)
                       End With
                   End Sub)
    End Sub

    <Fact>
    Public Sub Month_check_takes_yyyyMM_and_refuses_a_month_past_12()
        ResetData()
        RunProgram(Sub(host)
                       With gFrmプリント範囲
                           TypeInto(.txt店舗From, "12")
                           ' A six-digit month is reformatted to yyyy/MM. A month of 13 raises the
                           ' error flag.
                           TypeInto(.txt年月From, "202612")
                           Assert.Equal("2026/12", .txt年月From.Text)
                           Assert.False(.mblnERR_On)
                           TypeInto(.txt年月From, "202613")
                           Assert.True(.mblnERR_On)
                       End With
                   End Sub)
    End Sub

    <Fact>
    Public Sub F3_resets_the_boxes_and_clears_the_error_then_empty_boxes_stop_F5()
        ResetData()
        RunProgram(Sub(host)
                       With gFrmプリント範囲
                           TypeInto(.txt店舗From, "99")
                           TypeInto(.txt年月From, "2026/12")
                           ' F3 is clicked through the function-key panel's button rather than
                           ' pressed as a key.
                           Click(.CntFP, "F3")
                           Assert.Equal("", .txt店舗From.Text)
                           Assert.Equal("", .txt年月From.Text)
                           Assert.False(.mblnERR_On)
                           ' Empty boxes fail their checks, so F5 answers message 17 and fetches nothing.
                           PressKey(gFrmプリント範囲, Keys.F5)
                           Assert.True(.mblnERR_On)
                           Assert.Equal("入力内容にエラーがあります。", .CntFP.mcntFPstrMsg)
                       End With
                   End Sub)
    End Sub

    <Fact>
    Public Sub Module_name_lookups_read_the_masters_the_screen_loaded()
        ResetData()
        ' ResetData leaves BUNRI and BUMON alone, so this test clears and fills them itself.
        Sql("DELETE FROM BUNRI", "DELETE FROM BUMON",
            "INSERT INTO BUNRI (KAISYA, CD, NM) VALUES (1, 5, '食品')", "INSERT INTO BUMON (KAISYA, CD, NM) VALUES (1, 6, '菓子'), (2, 7, '他社')")
        RunProgram(Sub(host)
                       Assert.Equal("本店", gFncTenpo_NM_Get(12))
                       Assert.Equal("食品", gFncBunri_NM_Get(5))
                       Assert.Equal("菓子", gFncBumon_NM_Get(6))
                       ' Code 7 exists only for company 2 and comes back empty.
                       Assert.Equal("", gFncBumon_NM_Get(7))
                       Assert.Equal("山田太郎", gFncTanto_NM_Get(1))
                   End Sub)
    End Sub
End Class
