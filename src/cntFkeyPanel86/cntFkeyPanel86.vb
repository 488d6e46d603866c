Namespace cntFkeyPanel86
    ''' <summary>
    ''' Adds no members, so it behaves exactly as cntFkeyPanel.cntFkeyPanel.
    ''' </summary>
    Public Class cntFkeyPanel86
        Inherits cntFkeyPanel.cntFkeyPanel
    End Class
End Namespace
