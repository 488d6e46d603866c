''' <summary>Issues 2 and 4: the start path, the screen it opens, and the settings written back.</summary>
Public Class StartTests
    ''' <summary>
    ''' These are the function-key panel's buttons in panel order.
    ''' </summary>
    Private Function Buttons(ByVal frm As Frmプリント範囲.mFrmプリント範囲) As List(Of Button)
        Return frm.CntFP.Controls.OfType(Of Button)().ToList()
    End Function

    <Fact>
    Public Sub Start_shows_the_screen_reads_settings_and_system_and_F1_writes_settings_back()
        ResetData(20)
        Dim strIni As String = Path.Combine(Application.StartupPath, "INI", "初期設定.xml")
        ' F1 rewrites the settings file, so its text is kept and restored in Finally.
        Dim strBak As String = File.ReadAllText(strIni)
        Try
            Dim strHead() As String = Nothing
            Dim strKeys As String = ""
            Dim blnF9 As Boolean = True
            RunProgram(Sub(host)
                           With gFrmプリント範囲
                               ' The header names are copied inside the program and checked after
                               ' it ends. They read: title, system name, version, then store,
                               ' terminal and staff with the TANTO name.
                               strHead = .CntHP.mcntHP_NAME.Clone()
                               For Each btn As Button In Buttons(gFrmプリント範囲)
                                   ' Captions have their line break replaced by a space, and only
                                   ' enabled keys are listed.
                                   If btn.Enabled Then strKeys &= btn.Text.Replace(vbCrLf, " ") & ";"
                                   If btn.Text.StartsWith("F9") Then blnF9 = btn.Enabled
                               Next
                           End With
                           Assert.True(mcnnMate.State = ConnectionState.Open)
                           ' 20 and 4 are the SIME and HAJIME values that ResetData writes to
                           ' SYSTM.
                           Assert.Equal(20, gint締日)
                           Assert.Equal(4, gint期首)
                           ' Set before F1 closes the program, so the closing write stores it,
                           ' padded to 00012.
                           glngIni担当者 = 12
                       End Sub)
            Assert.Equal("荷造残一覧表", strHead(0))
            Assert.Equal("NNS_MATE", strHead(1))
            Assert.StartsWith("Ver ", strHead(2))
            Assert.Equal({"店舗番号:", "1", "端末番号:", "1", "担当者:", "1", "山田太郎"}, strHead.Skip(3).Take(7).ToArray())
            Assert.Equal("F1 終了;F3 中止;F5 表示;F6 即印字;F7 ＰＤＦ;F8 ＣＳＶ;", strKeys)
            Assert.False(blnF9)
            ' F1 closed the program, and FormClosed stored the staff code in the settings file.
            Assert.Contains("<Xml担当者>00012</Xml担当者>", File.ReadAllText(strIni))
        Finally
            File.WriteAllText(strIni, strBak)
        End Try
    End Sub
End Class
