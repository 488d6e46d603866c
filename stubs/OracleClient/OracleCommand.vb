' Stand-in for System.Data.OracleClient.OracleCommand: Oracle の SQL ((+) 外部結合, :name) を書き換えて Npgsql で実行する
Namespace Global.System.Data.OracleClient
    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OracleConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncCmd().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As NpgsqlCommand = fncCmd()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As NpgsqlCommand = fncCmd()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        '***** Npgsql のコマンド: :name → @name
        Private Function fncCmd() As NpgsqlCommand
            ' The real OracleCommand sends this SQL to Oracle as written. Here every run rewrites
            ' it for PostgreSQL: top-level (+) joins become LEFT JOINs, and each :name of a
            ' supplied parameter becomes @name. For example, FROM A a, B b WHERE a.k = b.k(+) AND
            ' a.x = 1 becomes FROM A a LEFT JOIN B b ON a.k = b.k WHERE a.x = 1.
            Dim strSQL As String = FncOuterJoin(CommandText)
            fncCmd = New NpgsqlCommand With {.Connection = Connection.mcnn}
            For Each kv As KeyValuePair(Of String, Object) In Parameters.mdic
                strSQL = Regex.Replace(strSQL, ":" & kv.Key & "\b", "@" & kv.Key, RegexOptions.IgnoreCase)
                fncCmd.Parameters.AddWithValue(kv.Key, kv.Value)
            Next
            fncCmd.CommandText = strSQL
        End Function

        '***** (+) 外部結合 → LEFT JOIN
        ' 最上位の FROM の表 (カンマ区切り) のうち、WHERE の AND 条件に 別名.列(+) を持つ表は、
        ' その条件の現れた順に LEFT JOIN 表 ON (その条件) とし、残りの表は CROSS JOIN で先に並べる。
        Private Shared Function FncOuterJoin(ByVal strSQL As String) As String
            If Not strSQL.Contains("(+)") Then Return strSQL
            Dim strM As String = FncMask(strSQL)
            Dim intF As Integer = Regex.Match(strM, "\bFROM\b", RegexOptions.IgnoreCase).Index
            Dim intW As Integer = Regex.Match(strM, "\bWHERE\b", RegexOptions.IgnoreCase).Index
            Dim mtE As Match = Regex.Match(strM, "\b(GROUP|ORDER)\s+BY\b", RegexOptions.IgnoreCase)
            Dim intE As Integer = If(mtE.Success, mtE.Index, strSQL.Length)
            Dim dicOn As New Dictionary(Of String, List(Of String))        '別名 → ON 条件
            Dim lstWhere As New List(Of String)
            For Each strC As String In FncSplit(strSQL, strM, intW + 5, intE, "\bAND\b")
                Dim mt As Match = Regex.Match(strC, "(\w+)\.\w+\s*\(\+\)")
                If mt.Success Then
                    Dim strA As String = mt.Groups(1).Value.ToUpperInvariant
                    If Not dicOn.ContainsKey(strA) Then dicOn(strA) = New List(Of String)
                    dicOn(strA).Add(strC.Replace("(+)", ""))
                Else
                    lstWhere.Add(strC)
                End If
            Next
            Dim lstFrom As List(Of String) = FncSplit(strSQL, strM, intF + 4, intW, ",")
            Dim strFrom As String = String.Join(" CROSS JOIN ", lstFrom.Where(Function(s) Not dicOn.ContainsKey(FncAlias(s))))
            For Each kv As KeyValuePair(Of String, List(Of String)) In dicOn
                strFrom &= vbCrLf & " LEFT JOIN " & lstFrom.First(Function(s) FncAlias(s) = kv.Key) & " ON " & String.Join(" AND ", kv.Value)
            Next
            If lstWhere.Count > 0 Then strFrom &= vbCrLf & " WHERE " & String.Join(" AND ", lstWhere)
            Return strSQL.Substring(0, intF) & "FROM " & strFrom & " " & strSQL.Substring(intE)
        End Function

        Private Shared Function FncAlias(ByVal strTbl As String) As String
            Return Regex.Match(strTbl, "(\w+)$").Value.ToUpperInvariant
        End Function

        '括弧の中と文字列を # で隠す (最上位の語だけを探すため。長さは同じ)
        Private Shared Function FncMask(ByVal strSQL As String) As String
            Dim chr() As Char = strSQL.ToCharArray
            Dim intD As Integer = 0
            Dim blnQ As Boolean = False
            For i As Integer = 0 To chr.Length - 1
                Dim c As Char = chr(i)
                If c = "'"c Then blnQ = Not blnQ
                If Not blnQ AndAlso c = ")"c Then intD -= 1
                If blnQ OrElse intD > 0 Then chr(i) = "#"c
                If Not blnQ AndAlso c = "("c Then intD += 1
            Next
            Return New String(chr)
        End Function

        '元の SQL の intS～intE を、隠した SQL で見つけた区切りで分ける
        Private Shared Function FncSplit(ByVal strSQL As String, ByVal strM As String, ByVal intS As Integer, ByVal intE As Integer, ByVal strSep As String) As List(Of String)
            FncSplit = New List(Of String)
            For Each mt As Match In New Regex(strSep, RegexOptions.IgnoreCase).Matches(strM.Substring(0, intE), intS)
                FncSplit.Add(strSQL.Substring(intS, mt.Index - intS).Trim)
                intS = mt.Index + mt.Length
            Next
            FncSplit.Add(strSQL.Substring(intS, intE - intS).Trim)
        End Function
    End Class

    Public Class OracleParameterCollection
        Friend mdic As New Dictionary(Of String, Object)

        '名前はコロンなし、SQL では :名前
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            mdic(parameterName) = value
        End Sub
    End Class
End Namespace
