Namespace cls共通
    ''' <summary>
    ''' Form carrying only a connection field for callers to set.
    ''' </summary>
    Public Class mFrmPassWord
        Inherits Form
        Public mcnnMate As OracleClient.OracleConnection
    End Class
End Namespace
