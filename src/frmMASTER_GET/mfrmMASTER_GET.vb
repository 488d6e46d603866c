Namespace frmMASTER_GET
    Public Class mfrmMASTER_GET
        Inherits Form
        ''' <summary>
        ''' Callers set this; nothing in this class opens or uses it.
        ''' </summary>
        Public mcnnMate As OracleClient.OracleConnection
    End Class
End Namespace
