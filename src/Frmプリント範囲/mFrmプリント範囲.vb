Namespace Frmプリント範囲
    ''' <summary>
    ''' プリント範囲画面: ヘッダー, 入力ボックス (店舗 1, 年月 2, レポート 14), ラジオ/チェック, ファンクションキー
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits Form

        ''' <summary>
        ''' One screen-item definition. This form reads mstrName as the label text and
        ''' mintPosX/mintPosY as the label position, and the box is placed 140 px right and 3 px up
        ''' from the label. mintFlag 1 shows the item, mintNnsMaxByte sets MaxLength and width,
        ''' mlngInitFrom gives the initial text, and mstrMemo1 is the guide or error message.
        ''' </summary>
        Public Structure 項目
            Dim mstrName As String
            Dim mintFlag As Integer
            Dim mintKey As Integer
            Dim mintPosX As Integer
            Dim mintPosY As Integer
            Dim mintIndex As Integer
            Dim mintTabStop As Integer
            Dim mintHome As Integer
            Dim mintOrder As Integer
            Dim mintNoteFlag As Integer
            Dim mstrNoteContents As String
            Dim mintToTxtFlag As Integer
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        ''' <summary>
        ''' One group-box definition. mintFlag 1 shows the group, and each of the 8 buttons has a
        ''' visibility flag, X/Y and caption. mblnchkNm1_Chk sets the initial state of button 1.
        ''' Load reads these fields by name through reflection, so a renamed field makes GetField
        ''' return Nothing and fails at run time.
        ''' </summary>
        Public Structure チェックボックス項目
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
            Dim mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag, mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Dim mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X, mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
            Dim mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y, mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
            Dim mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
            Dim mblnchkNm1_Chk As Boolean
        End Structure

        Public Structure Command項目
            Dim mstrCommand As String
        End Structure

        ''' <summary>
        ''' Raised for the hosting code. Got carries 100 plus the item number, the Rbn/Chk events
        ''' carry the button number 1–8, and Out carries the function key number. TxtIn, Lost and
        ''' Txtchg always pass 1.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>
        ''' Filled by the caller before Load. The shown code indexes the item data at 1, 2, 11 and
        ''' 14, the radio data at 1–3 and the checkbox data at 1–2, so the arrays must reach those
        ''' indexes.
        ''' </summary>
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 項目
        Public mstr画面定義_File As String
        ''' <summary>
        ''' Must be open before Load, because every master read runs on it. gobjCommDB must already
        ''' hold the loaded settings.
        ''' </summary>
        Public mcnnMate As OracleClient.OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public glngIni担当者 As Long
        Public gdtbTenpo, gdtbBunri, gdtbBumon, gdtbTanto, gdtbSiire As DataTable
        ''' <summary>
        ''' While True, leaving a box skips its check. F1 and F3 set it, and only the F3 path in
        ''' subFkey_Exec clears it.
        ''' </summary>
        Public mblnChk_Cancel As Boolean                    'チェックキャンセル (Lost 1 回分)
        Public mblnERR_On As Boolean                        '表示中のボックスにエラーあり
        ''' <summary>
        ''' Index n enables function key n. subFkey_Function copies indexes 1–24 to the panel, and
        ''' keys or clicks reach only 1–12.
        ''' </summary>
        Public Fkey(24) As Boolean

        Public CntHP As New cntHeadPanel.cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel
        ''' <summary>
        ''' Aliases for mtxt(0), mtxt(1) and mtxt(2), assigned in New.
        ''' </summary>
        Public txt店舗From, txt年月From, txtレポートFrom As NnsTextBox.NnsTextBox
        Public lbl店舗NmFrom As New Label With {.AutoSize = True}
        ''' <summary>
        ''' Assigned by reflection in New from the name pattern mstrGrp &amp; "_" &amp; n, so these
        ''' must stay public fields with exactly these names.
        ''' </summary>
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn1_7, rbn1_8 As RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6, rbn2_7, rbn2_8 As RadioButton
        Public rbn3_1, rbn3_2, rbn3_3, rbn3_4, rbn3_5, rbn3_6, rbn3_7, rbn3_8 As RadioButton
        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8 As CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8 As CheckBox

        ''' <summary>
        ''' Maps box index 0–2 to the item number used to index gudt項目Data and to select the check
        ''' in fncBox_Chk.
        ''' </summary>
        Private mint項目() As Integer = {1, 2, 14}           'ボックスごとの項目番号
        Private mtxt(2) As NnsTextBox.NnsTextBox
        Private mlbl(2) As Label
        ''' <summary>
        ''' Per-box initial text, restored by subBox_Reset.
        ''' </summary>
        Private mstrInit(2) As String
        ''' <summary>
        ''' Per-box failure flag, combined into mblnERR_On over visible boxes.
        ''' </summary>
        Private mblnErr(2) As Boolean
        Private mgbx(4) As GroupBox
        ''' <summary>
        ''' Groups 0–2 are radio groups and 3–4 are check groups. These prefixes build the field
        ''' names used in reflection.
        ''' </summary>
        Private mstrGrp() As String = {"rbn1", "rbn2", "rbn3", "chk1", "chk2"}

        Public Sub New()
            Font = New Font("IPAGothic", 11)
            ClientSize = New Size(1000, 700)
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            Controls.Add(lbl店舗NmFrom)
            For intI As Integer = 0 To 2
                ' Tag holds the box index, which the Enter/Leave handlers and Enter-key navigation
                ' use to find mtxt and mint項目.
                mtxt(intI) = New NnsTextBox.NnsTextBox With {.Tag = intI, .TabIndex = intI, .ImeMode = ImeMode.Disable}
                mlbl(intI) = New Label With {.AutoSize = True}
                AddHandler mtxt(intI).Enter, AddressOf subTxt_Enter
                AddHandler mtxt(intI).Leave, AddressOf subTxt_Leave
                AddHandler mtxt(intI).TextChanged, Sub(s, e) RaiseEvent Frmプリント範囲_Txtchg(1)
                Controls.Add(mlbl(intI))
                Controls.Add(mtxt(intI))
            Next
            txt店舗From = mtxt(0)
            txt年月From = mtxt(1)
            txtレポートFrom = mtxt(2)
            'ラジオ rbn1～3, チェック chk1～2 の各 8 個
            For intG As Integer = 0 To 4
                mgbx(intG) = New GroupBox With {.Visible = False}
                Controls.Add(mgbx(intG))
                For intN As Integer = 1 To 8
                    ' Tag packs group and number: group 2, button 5 gives 25. subRbnChk_Changed
                    ' splits it with \ 10 and Mod 10, which works because numbers stay at or below
                    ' 8.
                    Dim ctl As ButtonBase = If(intG < 3, New RadioButton, New CheckBox)
                    ctl.Tag = intG * 10 + intN
                    ctl.AutoSize = True
                    GetType(mFrmプリント範囲).GetField(mstrGrp(intG) & "_" & intN).SetValue(Me, ctl)
                    If intG < 3 Then
                        AddHandler DirectCast(ctl, RadioButton).CheckedChanged, AddressOf subRbnChk_Changed
                    Else
                        AddHandler DirectCast(ctl, CheckBox).CheckedChanged, AddressOf subRbnChk_Changed
                    End If
                    ' Each group box is its own container, so radio buttons exclude each other
                    ' only within their group.
                    mgbx(intG).Controls.Add(ctl)
                Next
            Next
        End Sub

        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The setting is text, so it must hold a whole number or CLng throws.
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            gdtbTenpo = fncMaster_Get("TENPO", GetType(Integer))
            gdtbBunri = fncMaster_Get("BUNRI", GetType(Integer))
            gdtbBumon = fncMaster_Get("BUMON", GetType(Integer))
            gdtbTanto = fncMaster_Get("TANTO", GetType(Long))
            '入力ボックス: 項目フラグ 1 のみ表示
            For intI As Integer = 0 To 2
                ' Example: PosX 20, PosY 50 and MaxByte 4 put the label at (20,50) and the box at
                ' (160,47), with width 12*4+16 = 64.
                With gudt項目Data(mint項目(intI))
                    mtxt(intI).Visible = (.mintFlag = 1)
                    mlbl(intI).Visible = (.mintFlag = 1)
                    mlbl(intI).Text = Trim(.mstrName)
                    mlbl(intI).Location = New Point(.mintPosX, .mintPosY)
                    mtxt(intI).Location = New Point(.mintPosX + 140, .mintPosY - 3)
                    mtxt(intI).MaxLength = .mintNnsMaxByte
                    mtxt(intI).Width = 12 * .mintNnsMaxByte + 16
                    ' An initial value of 0 means an empty box.
                    mstrInit(intI) = If(.mlngInitFrom = 0, "", CStr(.mlngInitFrom))
                End With
            Next
            ' Store name sits 10 px right of the store box, on the store item's row.
            lbl店舗NmFrom.Location = New Point(txt店舗From.Right + 10, gudt項目Data(1).mintPosY)
            ' Runs after mstrInit is filled so the boxes show their initial values.
            subBox_Reset()
            'ラジオ・チェック: グループフラグ 1 のみ表示, 1 番目は mblnchkNm1_Chk
            For intG As Integer = 0 To 4
                ' Groups 0–2 take radio data 1–3, and groups 3–4 take checkbox data 1–2 (intG -
                ' 2).
                Dim udt As チェックボックス項目 = If(intG < 3, gudtラジオボックス項目Data(intG + 1), gudtチェックボックス項目Data(intG - 2))
                With mgbx(intG)
                    .Visible = (udt.mintFlag = 1)
                    .Text = Trim(udt.mstrGbxNm)
                    .Bounds = New Rectangle(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)
                End With
                For intN As Integer = 1 To 8
                    Dim ctl As ButtonBase = fncFld(Me, mstrGrp(intG) & "_" & intN)
                    ' fncFld returns Object, and late binding converts it to the String, Integer
                    ' or Boolean each property needs.
                    ctl.Text = fncFld(udt, "mstrchkNm" & intN)
                    ctl.Location = New Point(fncFld(udt, "mintchkNm" & intN & "_X"), fncFld(udt, "mintchkNm" & intN & "_Y"))
                    ctl.Visible = fncFld(udt, "mblnchkNm" & intN & "Flag")
                Next
                If intG < 3 Then
                    ' Setting Checked here can raise CheckedChanged, so the host may get an Rbn or
                    ' Chk event during Load.
                    DirectCast(fncFld(Me, mstrGrp(intG) & "_1"), RadioButton).Checked = udt.mblnchkNm1_Chk
                Else
                    DirectCast(fncFld(Me, mstrGrp(intG) & "_1"), CheckBox).Checked = udt.mblnchkNm1_Chk
                End If
            Next
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        Private Function fncFld(ByVal obj As Object, ByVal strNm As String) As Object
            ' Reads a public field by name. A missing name makes GetField return Nothing and
            ' throws NullReferenceException.
            Return obj.GetType.GetField(strNm).GetValue(obj)
        End Function

        '***** マスタ (CD 主キー, NM) 読込
        Private Function fncMaster_Get(ByVal strTable As String, ByVal typCd As Type) As DataTable
            ' CD takes the caller's type and is the primary key, so Rows.Find can look up a code.
            ' Any error, including a duplicate CD from Rows.Add, is logged, and the rows read so
            ' far are returned.
            Dim dtb As New DataTable
            Dim strSQL As String = "SELECT CD, NM FROM " & strTable & " WHERE KAISYA = :KAISYA ORDER BY CD"
            dtb.Columns.Add("CD", typCd)
            dtb.Columns.Add("NM", GetType(String))
            dtb.PrimaryKey = {dtb.Columns("CD")}
            Try
                Dim cmd As New OracleClient.OracleCommand(strSQL, mcnnMate)
                ' Rows are limited to the company in the settings.
                cmd.Parameters.AddWithValue("KAISYA", gobjCommDB.Xml初期設定.Xml会社)
                Dim drd As OracleClient.OracleDataReader = cmd.ExecuteReader()
                While drd.Read()
                    dtb.Rows.Add(drd.Item("CD"), drd.Item("NM"))
                End While
                drd.Close()
            Catch ex As Exception
                gobjCommDB.psbログ出力ERR("Frmプリント範囲", strSQL, ex)
            End Try
            Return dtb
        End Function

        Public Function fncTanto_Nm_Get(ByVal lngCd As Long) As String
            Dim drw As DataRow
            fncTanto_Nm_Get = ""
            ' Returns "" when item 11 is hidden or the code is not in the table. The Long argument
            ' matches the Long CD column of TANTO.
            If gudt項目Data(11).mintFlag = 1 Then
                drw = gdtbTanto.Rows.Find(lngCd)
                If drw IsNot Nothing Then fncTanto_Nm_Get = drw.Item("NM").ToString
            End If
        End Function

        '***** 仕入先マスタ読込 (仕入先項目用)
        Public Sub Sub仕入先自由選択()
            ' Supplier rows are loaded only when this is called, not in Load.
            gdtbSiire = fncMaster_Get("SIIRE", GetType(Long))
        End Sub

        Public Sub subFkey_Function()
            ' Call after changing Fkey. Mode 1 redraws the buttons and enables only keys whose
            ' flag is True.
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub subMsg(ByVal strMsg As String)
            CntFP.mcntFPstrMsg = strMsg
            ' Mode 5 redraws only the message line.
            CntFP.cntsubFP_Disp(5)
        End Sub

        Private Sub subBox_Reset()
            For intI As Integer = 0 To 2
                mtxt(intI).Text = mstrInit(intI)
                mblnErr(intI) = False
            Next
            lbl店舗NmFrom.Text = ""
            mblnERR_On = False
        End Sub

        '***** ボックスチェック: 失敗時メッセージ表示, mblnERR_On 更新
        Private Function fncBox_Chk(ByVal intI As Integer) As Boolean
            Dim t As NnsTextBox.NnsTextBox = mtxt(intI)
            Dim s As String = t.Text.Trim
            Dim blnOK As Boolean = True
            Dim strMsg As String = gudt項目Data(mint項目(intI)).mstrMemo1
            Select Case mint項目(intI)
                Case 1      '店舗
                    Dim drw As DataRow = Nothing
                    ' Only 1–9 digits pass, so CInt cannot overflow (999999999 fits in Integer).
                    ' Empty or non-numeric text leaves drw Nothing, which fails the check.
                    If s <> "" AndAlso Len(s) < 10 AndAlso Not s Like "*[!0-9]*" Then drw = gdtbTenpo.Rows.Find(CInt(s))
                    blnOK = drw IsNot Nothing
                    ' The store name is shown on success and cleared on failure.
                    lbl店舗NmFrom.Text = If(blnOK, drw.Item("NM").ToString, "")
                Case 2      '年月 yyyy/MM or yyyyMM
                    ' Accepts yyyy/MM or yyyyMM with month 01–12. "202405" passes and "2024/13"
                    ' fails. The Like tests guarantee digits before CInt reads the last two
                    ' characters.
                    blnOK = (s Like "####/##" Or s Like "######") AndAlso CInt(s.Substring(s.Length - 2)) >= 1 AndAlso CInt(s.Substring(s.Length - 2)) <= 12
                    If blnOK Then s = s.Substring(0, 4) & "/" & s.Substring(s.Length - 2)
                    ' Normalises "202405" to "2024/05", writing only when the text differs so no
                    ' extra TextChanged/Txtchg fires.
                    If blnOK And t.Text <> s Then t.Text = s
            End Select
            If blnOK AndAlso t.NnsMaxValue <> 0 Then
                ' Inclusive range check: with min 1 and max 999, "1000" fails. Fewer than 19
                ' digits keeps CLng in range, and on this path the message becomes NnsMsg.
                blnOK = s <> "" AndAlso Len(s) < 19 AndAlso Not s Like "*[!0-9]*" AndAlso CLng(s) >= t.NnsMinValue AndAlso CLng(s) <= t.NnsMaxValue
                strMsg = t.NnsMsg
            End If
            mblnErr(intI) = Not blnOK
            ' Recomputed over visible boxes only, so errors in hidden boxes never count.
            mblnERR_On = False
            For intJ As Integer = 0 To 2
                If mtxt(intJ).Visible And mblnErr(intJ) Then mblnERR_On = True
            Next
            ' Success leaves whatever message is already shown.
            If Not blnOK Then subMsg(strMsg)
            Return blnOK
        End Function

        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim intI As Integer = DirectCast(sender, Control).Tag
            ' The guide message is shown only while no error is flagged, so an error message stays
            ' on screen. Got receives 100 + item, e.g. 114 for the report box.
            If Not mblnERR_On Then subMsg(gudt項目Data(mint項目(intI)).mstrMemo1)
            RaiseEvent Frmプリント範囲_Got(100 + mint項目(intI))
        End Sub

        Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            ' Lost(1) is raised whether or not the check ran.
            If Not mblnChk_Cancel Then fncBox_Chk(DirectCast(sender, Control).Tag)
            RaiseEvent Frmプリント範囲_Lost(1)
        End Sub

        Private Sub subRbnChk_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Dim intG As Integer = DirectCast(sender, Control).Tag \ 10
            Dim intN As Integer = DirectCast(sender, Control).Tag Mod 10
            ' Unchecking a radio button is ignored, so each selection gives one event. Check boxes
            ' report both states.
            If intG < 3 AndAlso Not DirectCast(sender, RadioButton).Checked Then Exit Sub
            Select Case intG
                Case 0 : RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
                Case 1 : RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn3Chg(intN)
                Case 3 : RaiseEvent Frmプリント範囲_Chk1Chg(intN)
                Case 4 : RaiseEvent Frmプリント範囲_Chk2chg(intN)
            End Select
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            ' KeyPreview lets the form see keys first. F1–F12 become 1–12, e.g. F5 gives 5.
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Exec(e.KeyCode - Keys.F1 + 1)
            ElseIf e.KeyCode = Keys.Enter AndAlso TypeOf ActiveControl Is NnsTextBox.NnsTextBox Then
                ' Suppressing the key stops the Enter character from reaching the box.
                e.SuppressKeyPress = True
                RaiseEvent Frmプリント範囲_TxtIn(1)
                '次の表示中ボックスへ
                Dim intI As Integer = ActiveControl.Tag
                ' Moves cyclically to the next visible box: with only boxes 0 and 2 visible, Enter
                ' in 2 goes to 0. The active box is visible, so the loop ends.
                Do
                    intI = (intI + 1) Mod 3
                Loop Until mtxt(intI).Visible
                ' When the only visible box is the active one, focus does not move and Leave never
                ' fires, so the check runs directly.
                If mtxt(intI) Is ActiveControl Then fncBox_Chk(intI) Else mtxt(intI).Focus()
            End If
        End Sub

        Private Sub CntFP_cntFP_Click(ByVal intFkey As Integer) Handles CntFP.cntFP_Click
            ' Panel clicks take the same path as keys. Panel buttons do not take focus, so the
            ' active box stays active.
            subFkey_Exec(intFkey)
        End Sub

        '***** ファンクションキー実行 (Fkey(n) が True のときのみ)
        Private Sub subFkey_Exec(ByVal intFkey As Integer)
            ' Disabled keys do nothing.
            If Not Fkey(intFkey) Then Exit Sub
            If intFkey = 1 Or intFkey = 3 Then
                mblnChk_Cancel = True
            Else
                ' Checked from last to first, so the message left on screen belongs to the first
                ' failing visible box.
                For intI As Integer = 2 To 0 Step -1
                    If mtxt(intI).Visible Then fncBox_Chk(intI)
                Next
            End If
            ' F3 clears the boxes and raises Disp_New_Go before Out(3).
            If intFkey = 3 Then
                subBox_Reset()
                RaiseEvent Frmプリント範囲_Disp_New_Go()
            End If
            ' Raised for every enabled key, even when a check failed. The handler can read
            ' mblnERR_On to tell.
            RaiseEvent Frmプリント範囲_Out(intFkey)
            'ダイアログ後もキー入力がこの画面に戻るように (Mono/X11)
            If Visible AndAlso ActiveControl IsNot Nothing Then ActiveControl.Focus()
            If intFkey = 3 Then
                ' If focus is already on the store box, Enter will not fire, so its guide is shown
                ' directly. Otherwise focusing it shows the guide through Enter.
                If ActiveControl Is txt店舗From Then subMsg(gudt項目Data(1).mstrMemo1) Else txt店舗From.Focus()
                mblnChk_Cancel = False
            End If
        End Sub
    End Class
End Namespace
