''' <summary>Issue 4: the branches of the common class that make Load stop, and a missing message.</summary>
Public Class CommonTests
    <Fact>
    Public Sub Start_fails_without_settings_and_connection_fails_with_a_wrong_password()
        Dim obj As New clsCommDB.mclsCommDB With {.mstrPATH = Path.Combine(Path.GetTempPath(), "okm0309_none")}
        Assert.False(obj.pfc共通開始(Nothing))
        obj.mstrPATH = Application.StartupPath
        Assert.True(obj.pfc共通開始(Nothing))
        obj.Xml初期設定.Xmlオラクル = "wrong"
        Assert.False(obj.pfcDBOpen())
        obj.Xml初期設定.Xmlオラクル = "okm"
        Assert.True(obj.pfcDBOpen())
        Assert.True(obj.FncGET_MSG(15, 15))
        Assert.Equal("該当するデータがありません。", obj.mstrMsg_1)
        Assert.False(obj.FncGET_MSG(15, 99))
        obj.mcnnMate.Close()
    End Sub
End Class
