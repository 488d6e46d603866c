Imports System.Data.OracleClient
Imports System.Reflection

''' <summary>
''' Runs the program as its Main starts it, against the test database, and gives each test the
''' host form once the print-range screen is up. Test rows are written with the program's own
''' database client.
''' </summary>
Public Module Harness
    Public Const ConnStr As String = "User Id=okm;Password=okm;Data Source=localhost:5432/okm0309"

    ''' <summary>Executes each statement on its own connection.</summary>
    Public Sub Sql(ByVal ParamArray statements() As String)
        Dim cnn As New OracleConnection(ConnStr)
        Try
            cnn.Open()
            For Each s As String In statements
                Dim cmd As New OracleCommand(s, cnn)
                cmd.ExecuteNonQuery()
            Next
        Finally
            cnn.Close()
        End Try
    End Sub

    ''' <summary>Clears the tables that tests fill and writes the common master rows.</summary>
    Public Sub ResetData(Optional ByVal intSime As Integer = 20)
        Sql("DELETE FROM JUTZT", "DELETE FROM JUTZM", "DELETE FROM KMF", "DELETE FROM SYSTM", "DELETE FROM TENPO",
            "DELETE FROM TANTO", "DELETE FROM SYOHN",
            "INSERT INTO SYSTM (KAISYA, SIME, HAJIME) VALUES (1, " & intSime & ", 4)",
            "INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 12, '本店')",
            "INSERT INTO TANTO (KAISYA, CD, NM) VALUES (1, 1, '山田太郎')")
    End Sub

    ''' <summary>An order header and one line; dates are yyyymmdd.</summary>
    Public Sub AddOrder(ByVal intSDate As Integer, ByVal intSeq As Integer, ByVal strKyaku As String, ByVal intDenp As Integer,
                        ByVal intGyo As Integer, ByVal decUkei As Decimal, Optional ByVal intTenpo As Integer = 12,
                        Optional ByVal intNDate As Integer = 20261225, Optional ByVal lngJan As Long = 4901234567894)
        Sql("INSERT INTO JUTZT (KAISYA, S_DATE, SEQ, TENPO, SUMIFLAG, DELDATE) SELECT 1, " & intSDate & ", " & intSeq & ", " & intTenpo & ", 0, 0 " &
            "WHERE NOT EXISTS (SELECT 1 FROM JUTZT WHERE S_DATE = " & intSDate & " AND SEQ = " & intSeq & ")",
            "INSERT INTO JUTZM (KAISYA, S_DATE, SEQ, GYO, KYAKU, DENP, JANDISP, FLOOR, IRISU, JANNM, KOSU, URIZAN, TAXKUBN, UKIN, UKINS, UKEI, UKEIS, NDATE, DELDATE) " &
            "VALUES (1, " & intSDate & ", " & intSeq & ", " & intGyo & ", '" & strKyaku & "', " & intDenp & ", " & lngJan & ", 3, 6, '商品" & intGyo & "', 2, 2, 0, 100, 110, " & decUkei & ", " & decUkei * 1.1D & ", " & intNDate & ", 0)")
    End Sub

    ''' <summary>
    ''' Starts the program through mFrmOKM0309.Main on a UI thread of its own, runs act inside the
    ''' print-range screen's dialog loop, then presses F1, which ends the program.
    ''' </summary>
    Public Sub RunProgram(ByVal act As Action(Of mFrmOKM0309))
        Dim errAct As Exception = Nothing
        Dim thr As New Threading.Thread(
            Sub()
                gobjCommDB = New clsCommDB.mclsCommDB
                gobjSname = New clsSNAME.mclsSNAME
                gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
                gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
                gdtbMain = New DataTable : gdtbSNAME = New DataTable
                gdtbKyaku_Sub = New DataTable : gdtbSyohn_Sub = New DataTable
                Dim frmRange As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
                AddHandler frmRange.Shown,
                    Sub()
                        frmRange.BeginInvoke(New MethodInvoker(
                            Sub()
                                Try
                                    act(Application.OpenForms.OfType(Of mFrmOKM0309)().First())
                                Catch ex As Exception
                                    errAct = ex
                                End Try
                                PressKey(frmRange, Keys.F1)
                            End Sub))
                    End Sub
                mFrmOKM0309.Main()
            End Sub)
        thr.SetApartmentState(Threading.ApartmentState.STA)
        thr.Start()
        Assert.True(thr.Join(120000), "the program did not end")
        If errAct IsNot Nothing Then Throw New Exception("inside the program: " & errAct.ToString())
    End Sub

    ''' <summary>A key as the keyboard gives it to the form (KeyPreview).</summary>
    Public Sub PressKey(ByVal frm As Form, ByVal key As Keys)
        Invoke(frm, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>A mouse click on the function-key panel's button whose caption starts with strKey.</summary>
    Public Sub Click(ByVal pnl As Control, ByVal strKey As String)
        Invoke(pnl.Controls.OfType(Of Button)().First(Function(b) b.Text.StartsWith(strKey & vbCrLf)), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Calls a private member of the program, as its own code does.</summary>
    Public Function Invoke(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Dim mi As MethodInfo = obj.GetType().GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return mi.Invoke(obj, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Types text into a box the way a user leaves it: focus, text, then the next box.</summary>
    Public Sub TypeInto(ByVal txt As TextBox, ByVal strText As String)
        txt.Focus()
        txt.Text = strText
        Invoke(txt, "OnLeave", EventArgs.Empty)
    End Sub
End Module
