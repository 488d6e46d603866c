Namespace clsSNAME
    ''' <summary>名称取得: 名称マスタ・商品・顧客</summary>
    Public Class mclsSNAME
        ''' <summary>
        ''' mcnnMate and mintKaisya must be set before any call.
        ''' </summary>
        Public mcnnMate As OracleClient.OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mstrNM As String
        Public mintFLOOR As Integer
        Public mintIRISUU As Integer

        Private Function fncCmd(ByVal strSQL As String) As OracleClient.OracleCommand
            fncCmd = New OracleClient.OracleCommand(strSQL, mcnnMate)
            ' Every query gets KAISYA first, and callers add the other parameters.
            fncCmd.Parameters.AddWithValue("KAISYA", mintKaisya)
        End Function

        '***** 名称マスタ (MAIN, SUB, NM) を dtb へ
        Public Function fncSNAME_DataTable_Get1(ByVal dtb As DataTable) As Boolean
            Dim strSQL As String = "SELECT MAIN, SUB, NM FROM SNAME WHERE KAISYA = :KAISYA"
            Dim dr As DataRow
            ' The caller's table must already have MAIN, SUB and NM columns. It is emptied first,
            ' so on error it can hold some rows.
            dtb.Clear()
            Try
                Using drd As OracleClient.OracleDataReader = fncCmd(strSQL).ExecuteReader
                    While drd.Read
                        dr = dtb.NewRow
                        dr.Item("MAIN") = drd.Item("MAIN")
                        dr.Item("SUB") = drd.Item("SUB")
                        dr.Item("NM") = drd.Item("NM")
                        dtb.Rows.Add(dr)
                    End While
                End Using
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("fncSNAME_DataTable_Get1", strSQL, ex)
                Return False
            End Try
        End Function

        '***** 商品 (名称・フロアー・入数)
        Public Function FncSyohn_Get1(ByVal intTenpo As Integer, ByVal lngCd As Long) As Boolean
            Dim strSQL As String = "SELECT NM, FLOOR, IRISUU FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"
            Try
                Dim cmd As OracleClient.OracleCommand = fncCmd(strSQL)
                cmd.Parameters.AddWithValue("TENPO", intTenpo)
                cmd.Parameters.AddWithValue("CD", lngCd)
                Using drd As OracleClient.OracleDataReader = cmd.ExecuteReader
                    ' The three members change only when a row is found. Not found or an error
                    ' (e.g. a DBNull conversion) returns False and keeps the old values.
                    If drd.Read Then
                        mstrNM = drd.Item("NM")
                        mintFLOOR = drd.Item("FLOOR")
                        mintIRISUU = drd.Item("IRISUU")
                        Return True
                    End If
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("FncSyohn_Get1", strSQL, ex)
            End Try
            Return False
        End Function

        '***** 顧客名 (なければ "")
        Public Function FncKYAKU_NM_Get(ByVal strCd As String) As String
            Dim strSQL As String = "SELECT NM FROM KMF WHERE KAISYA = :KAISYA AND CD = :CD"
            ' "" is returned when the customer is missing or the query fails. Errors are logged.
            FncKYAKU_NM_Get = ""
            Try
                Dim cmd As OracleClient.OracleCommand = fncCmd(strSQL)
                cmd.Parameters.AddWithValue("CD", strCd)
                Using drd As OracleClient.OracleDataReader = cmd.ExecuteReader
                    If drd.Read Then FncKYAKU_NM_Get = drd.Item("NM")
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("FncKYAKU_NM_Get", strSQL, ex)
            End Try
        End Function
    End Class
End Namespace
