' Shows, prints or exports the RptOKM0309_Out report, depending on gintPrintType set before the
' form loads. Loading first fetches the system date and a document sequence number through
' gobjCommDB. Preview builds the report on the UI thread, reached from a background thread.
' Immediate print chooses a printer or falls back to a dialog, and PDF writes to a file, with
' every branch logging the title, sequence number and staff number. The print and PDF paths close
' the form themselves, while preview stays open with added toolbar buttons and F1/F9 keys that
' close or print.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports.Export.Pdf
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toolbar

Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
    'ＰＧＭＩＤセット
    Private Const mstrPGMID As String = "mFrmRptPrint"

    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objRptInfo As RptOKM0309_Out
        Dim strNm As String
        Dim blnFlag As Boolean

        ' These calls come first because the log lines below read gobjCommDB.mintPrintSEQ_999.
        gobjCommDB.pfcGetSysdate()      'システム日付取得・和暦変換年月日・時分秒
        '文書管理番号取得処理------------------------------------
        gobjCommDB.pfcGetRrinrSEQ_999()
        '-------------------------------------------------------------------
        '   印刷タイプごと
        '-------------------------------------------------------------------
        Select Case gintPrintType
            Case 1      'プレビュー
                ' Thread1 only Invokes back to Viewer1, so the report is still built on the UI
                ' thread, once Load has returned and the message loop runs. The STA, background
                ' thread just keeps that work out of Load and does not keep the process alive.
                Dim hilo1 As New System.Threading.Thread(AddressOf Me.Thread1)
                hilo1.IsBackground = True
                hilo1.SetApartmentState(Threading.ApartmentState.STA)
                hilo1.Start()
                ' This log line is written as soon as the thread starts, before the report is
                ' built. The sequence is zero-padded to eight digits (42 becomes "00000042"), and
                ' "####0" prints staff 0 as "0".
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                         ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
            Case 2      '即印刷
                objRptInfo = New RptOKM0309_Out
                blnFlag = False
                Viewer1.Document = objRptInfo.Document

                ' A blank gstrPrinterNm keeps the configured printer; otherwise its name replaces
                ' the shared gstrIniプリンター.
                If gstrPrinterNm.Trim = "" Then


                Else
                    gstrIniプリンター = gstrPrinterNm
                End If

                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then                     ''プリンター名取得目的のみ
                    objRptInfo.Run(False)
                    objRptInfo.Document.Print(True, True, False)                                '印刷ダイアログの表示あり
                Else
                    ' Matching uses the default binary string comparison, so a name that differs
                    ' only in case or spacing finds no printer. In that case the dialog fallback
                    ' below is used.
                    For Each strNm In Drawing.Printing.PrinterSettings.InstalledPrinters
                        If strNm = gstrIniプリンター Then
                            ' The printer is set before Run so the report is laid out for that
                            ' printer.
                            objRptInfo.Document.Printer.PrinterName = gstrIniプリンター
                            objRptInfo.Run(False)
                            objRptInfo.Document.Print(False, False, False)                      '印刷ダイアログの表示なし
                            blnFlag = True
                            Exit For
                        End If
                    Next
                    If blnFlag = False Then
                        objRptInfo.Run(False)
                        objRptInfo.Document.Print(True, True, False)                            '印刷ダイアログの表示あり
                    End If
                End If
                ' The form is closed before the log line, which still runs because Close does not
                ' end this handler.
                Me.Close()
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                         ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
            Case 3                  'PDF作成
                Dim objRpt As RptOKM0309_Out
                objRpt = New RptOKM0309_Out
                Viewer1.Document = objRpt.Document
                ' Run completes before the export, so every page is in the document written to the
                ' PDF.
                objRpt.Run()
                ' The PDF is written to the path held in gobjCommDB.mstrCSV_Write_File_Name.
                PdfExport1.Export(objRpt.Document, gobjCommDB.mstrCSV_Write_File_Name)

                Me.Close()
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & _
                         ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
        End Select

    End Sub
    ''' <summary>
    ''' デリゲート設定
    ''' </summary>
    ''' <remarks></remarks>
    Delegate Sub CreatereportDelegate()
    ''' <summary>
    ''' マルチスレッド実行関数
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Thread1()
        '  別スレッドから実行されたので、Invokeメソッドを使って処理を実行する
        Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub

    ''' <summary>
    ''' Attaches the document to the viewer before Run, so pages appear in the viewer as the report
    ''' is built.
    ''' </summary>
    Private Sub subCreateRun()
        Dim objRptInfo As RptOKM0309_Out
        objRptInfo = New RptOKM0309_Out
        Viewer1.Document = objRptInfo.Document
        objRptInfo.Run(True)
    End Sub

    Private Sub rptmFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim btnEnd As Button
        Dim btnPrint As Button
        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False                                    '最大化
            .MinimizeBox = False                                    '最小化
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D    '境界線
            .BringToFront()
            ' Sets the viewer's zoom factor to 0.83, which is 83 percent.
            .Viewer1.ReportViewer.Zoom = 0.83
            ' The tool at index 4 is removed before index 2, so the earlier index still points to
            ' the intended tool.
            .Viewer1.Toolbar.Tools.RemoveAt(4)        'ページ終端
            .Viewer1.Toolbar.Tools.RemoveAt(2)        '先頭ページ

            btnPrint = New Button
            With btnPrint
                .Caption = "F9 印刷"
                .ToolTip = "印刷"
                .ImageIndex = 1
                .ButtonStyle = ButtonStyle.TextAndIcon
                ' Ids 333 and 444 must match the cases in Viewer1_ToolClick.
                .Id = 333
            End With
            Viewer1.Toolbar.Tools.Insert(20, btnPrint)
            btnPrint = Nothing

            btnEnd = New Button
            With btnEnd
                .Caption = "F1 終了"
                .ToolTip = "終了"
                .ButtonStyle = ButtonStyle.Text
                .Id = 444
            End With
            ' Inserts the close button at index 2, the slot left by the removed tool.
            Viewer1.Toolbar.Tools.Insert(2, btnEnd)
            btnEnd = Nothing

        End With
    End Sub

    ''' <summary>
    ''' F1 and F9 do the same as the toolbar's close and print buttons.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown
        If e.KeyCode = Keys.F1 Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F9 Then
            subPRINT_Go()
        End If
    End Sub
    ''' <summary>
    ''' 印刷ボタン処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick
        Select Case e.Tool.Id
            Case 333                  '印刷
                subPRINT_Go()
            Case 444
                Me.Close()
            ' Clicks on the remaining built-in tools are ignored here.
            Case Else
                Exit Sub
        End Select
    End Sub


    Private Sub subPRINT_Go()

        '-------------------------------------------------------------------
        ' 印刷ダイアログ
        '-------------------------------------------------------------------

        '印刷画面の再表示
        Me.Refresh()

        '印刷ダイアログの表示
        Dim dlg As New Windows.Forms.PrintDialog
        dlg.Document = Viewer1.Document.Printer
        dlg.AllowPrintToFile = False
        ' Multi-page reports start with the full range preselected, so a five-page report opens
        ' the dialog at pages 1 to 5 for the user to narrow. A single-page report keeps the
        ' dialog's default range.
        If Viewer1.Document.Pages.Count > 1 Then
            dlg.AllowSomePages = True
            dlg.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.SomePages
            dlg.PrinterSettings.FromPage = 1
            dlg.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            '印刷ダイアログでキャンセル以外の場合
            Cursor = Cursors.WaitCursor
            Me.Refresh()
            ' The dialog wrote its choices into the document's printer settings, so this prints
            ' with them and shows no second dialog.
            Viewer1.Document.Print(False, False, False)
            Cursor = Cursors.Default
            dlg = Nothing
            Me.Close()
        End If
        ' Cancelling the dialog leaves the preview open.
        dlg = Nothing
    End Sub
    ''' <summary>
    ''' Has the PrintEventHandler signature, so it can be attached to a print-end event to close the
    ''' form.
    ''' </summary>
    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub
End Class
