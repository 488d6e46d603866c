Namespace clsCommDB
    ''' <summary>共通クラス: 設定・DB接続・日付・メッセージ・ログ・文書連番・CSV/PDFファイル</summary>
    Public Class mclsCommDB
        ''' <summary>
        ''' Must be set before pfc共通開始, since the settings file is INI\初期設定.xml under this folder.
        ''' </summary>
        Public mstrPATH As String                             '実行ファイルのフォルダ
        Public Xml初期設定 As Xml初期設定
        ''' <summary>
        ''' Opened by pfcDBOpen. Every command in this class runs on it.
        ''' </summary>
        Public mcnnMate As New OracleClient.OracleConnection
        Public mintSYSDATE As Integer                         'yyyymmdd
        Public mintSYSDATE_Time As Integer                    'hhmmss
        Public mstrMsg_1 As String
        ''' <summary>
        ''' Set by pfcGetRrinrSEQ_999.
        ''' </summary>
        Public mintPrintSEQ_999 As Integer                    '文書管理連番

        ''' <summary>
        ''' Inputs to pfcCSV_Write_Main. Filter_Chk is the extension appended when missing, and
        ''' File_Name receives the result, which pfcCSV_Write_Item writes to.
        ''' </summary>
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer                '0 正常 1 キャンセル 2 ファイル名なし 9 エラー

        Private Function fncIniFile() As String
            Return IO.Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        Private Function fncCmd(ByVal strSQL As String) As OracleClient.OracleCommand
            Return New OracleClient.OracleCommand(strSQL, mcnnMate)
        End Function

        '***** 共通開始: 初期設定読込
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            ' Returns False without logging, because the log path itself comes from these
            ' settings.
            Try
                Using sr As New IO.StreamReader(fncIniFile())
                    Xml初期設定 = New Xml.Serialization.XmlSerializer(GetType(Xml初期設定)).Deserialize(sr)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '***** 共通終了: 初期設定書込
        Public Sub psb共通終了()
            Try
                ' Overwrites the settings file with the current values, including any changed at
                ' run time. Failures are only logged.
                Using sw As New IO.StreamWriter(fncIniFile())
                    Call New Xml.Serialization.XmlSerializer(GetType(Xml初期設定)).Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                psbログ出力ERR("psb共通終了", "", ex)
            End Try
        End Sub

        Public Function pfcDBOpen() As Boolean
            With Xml初期設定
                ' Built from the user, password and data source settings, so pfc共通開始 must have
                ' succeeded first.
                mcnnMate.ConnectionString = "User Id=" & .Xmlユーザー & ";Password=" & .Xmlオラクル & ";Data Source=" & .Xmlデータソース
            End With
            Try
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcDBOpen", "", ex)
                Return False
            End Try
        End Function

        '***** DBの日付・時刻
        Public Function pfcGetSysdate() As Boolean
            ' Both values come from the database clock, not the local machine, as yyyymmdd and
            ' hhmmss integers.
            Dim strSQL As String = "SELECT TO_CHAR(CURRENT_TIMESTAMP,'YYYYMMDD') AS YMD, TO_CHAR(CURRENT_TIMESTAMP,'HH24MISS') AS HMS FROM DUAL"
            Try
                Using drd As OracleClient.OracleDataReader = fncCmd(strSQL).ExecuteReader
                    drd.Read()
                    mintSYSDATE = CInt(drd.Item("YMD"))
                    mintSYSDATE_Time = CInt(drd.Item("HMS"))
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcGetSysdate", strSQL, ex)
                Return False
            End Try
        End Function

        '***** メッセージ取得
        Public Function FncGET_MSG(ByVal intMsg1 As Integer, ByVal intMsg2 As Integer) As Boolean
            Dim strSQL As String = "SELECT MSG FROM MSG WHERE MSG1 = :MSG1 AND MSG2 = :MSG2"
            Try
                Dim cmd As OracleClient.OracleCommand = fncCmd(strSQL)
                cmd.Parameters.AddWithValue("MSG1", intMsg1)
                cmd.Parameters.AddWithValue("MSG2", intMsg2)
                Using drd As OracleClient.OracleDataReader = cmd.ExecuteReader
                    If drd.Read Then
                        mstrMsg_1 = CStr(drd.Item("MSG"))
                        Return True
                    End If
                End Using
            Catch ex As Exception
                psbログ出力ERR("FncGET_MSG", strSQL, ex)
            End Try
            Return False
        End Function

        '***** 文書管理連番: 会社の連番を進めて読む (行がなければ作る)
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Dim strSQL As String = "UPDATE PRINTSEQ SET SEQ = SEQ + 1 WHERE KAISYA = :KAISYA"
            Try
                Dim cmd As OracleClient.OracleCommand = fncCmd(strSQL)
                cmd.Parameters.AddWithValue("KAISYA", Xml初期設定.Xml会社)
                ' No row updated means the company has no counter yet, so it starts at 1.
                ' Otherwise SEQ 41 becomes 42 and 42 is read back.
                If cmd.ExecuteNonQuery() = 0 Then
                    strSQL = "INSERT INTO PRINTSEQ (KAISYA, SEQ) VALUES (:KAISYA, 1)"
                    ' The same command and its KAISYA parameter are reused for all three
                    ' statements.
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                End If
                strSQL = "SELECT SEQ FROM PRINTSEQ WHERE KAISYA = :KAISYA"
                cmd.CommandText = strSQL
                mintPrintSEQ_999 = CInt(cmd.ExecuteScalar())
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcGetRrinrSEQ_999", strSQL, ex)
                Return False
            End Try
        End Function

        '***** ログ出力 (XmlLOG_PATH / XmlLOG_yyyyMMdd.log)
        Public Sub psbログ出力(ByVal strText As String)
            ' Every error is swallowed so logging never throws to the caller. A new file starts
            ' each day because the date is in the name.
            Try
                With Xml初期設定
                    IO.File.AppendAllText(IO.Path.Combine(.XmlLOG_PATH, .XmlLOG & "_" & Format(Now, "yyyyMMdd") & ".log"),
                                          Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strText & vbCrLf)
                End With
            Catch ex As Exception
            End Try
        End Sub

        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
            ' Line format is ERR,program,SQL,message. ex may be Nothing.
            psbログ出力("ERR," & strPGMID & "," & strSQL & "," & If(ex Is Nothing, "", ex.Message))
        End Sub

        '***** CSV/PDF ファイル選択
        Public Function pfcCSV_Write_Main() As Integer
            Try
                Using dlg As New SaveFileDialog
                    With dlg
                        .Title = mstrCSV_Write_Title
                        .InitialDirectory = mstrCSV_Write_Path
                        .FileName = mstrCSV_Write_Name
                        .Filter = mstrCSV_Write_Filter
                        ' Status 1 is cancel, 2 is empty name, 0 is success and 9 is an exception.
                        ' The caller reads the return value or mintCSV_Write_Status.
                        If .ShowDialog() <> DialogResult.OK Then
                            mintCSV_Write_Status = 1
                        ElseIf .FileName.Trim = "" Then
                            mintCSV_Write_Status = 2
                        Else
                            mstrCSV_Write_File_Name = .FileName
                            ' Case-insensitive, so "OUT.CSV" stays as is while "out" with ".csv"
                            ' becomes "out.csv".
                            If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                                mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
                            End If
                            ' Remembers the chosen folder so the next dialog opens there.
                            mstrCSV_Write_Path = IO.Path.GetDirectoryName(mstrCSV_Write_File_Name)
                            mintCSV_Write_Status = 0
                        End If
                    End With
                End Using
            Catch ex As Exception
                psbログ出力ERR("pfcCSV_Write_Main", "", ex)
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status
        End Function

        '***** 1行書込 (Shift_JIS, blnAppend False で新規作成)
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strItem As String) As Boolean
            Try
                ' Opens and closes the file on each call. Pass False for the first line to create
                ' or empty it, then True for each later line.
                Using sw As New IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.Write(strItem & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function
    End Class
End Namespace
