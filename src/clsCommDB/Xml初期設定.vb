Namespace clsCommDB
    ''' <summary>INI/初期設定.xml の内容 (XmlSerializer で読み書き)</summary>
    Public Class Xml初期設定
        ''' <summary>
        ''' XmlSerializer maps each public field by name. Renaming one changes the file format, and
        ''' an existing value for it is no longer read.
        ''' </summary>
        Public Xml会社 As Integer
        Public Xml店舗 As Integer
        Public Xml名称 As String
        Public Xml端末 As Integer
        Public Xml端末名称 As String
        ''' <summary>
        ''' Stored as text, but the print range screen converts it with CLng, so it must hold a
        ''' whole number.
        ''' </summary>
        Public Xml担当者 As String
        Public Xml複数起動 As Integer
        Public Xmlユーザー As String
        Public Xmlオラクル As String                  'パスワード
        Public Xmlデータソース As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As Integer
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As Integer
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        ''' <summary>
        ''' The log file becomes this prefix, an underscore, the yyyyMMdd date and ".log", inside
        ''' XmlLOG_PATH.
        ''' </summary>
        Public XmlLOG As String                       'ログファイル名の頭
        Public Xml端末Level As Integer
        Public Xml担当Level As String
        Public XmlメンテMode As Integer
        Public Xml実行チェック As Boolean
        Public XmlSuperPassWord As Integer
        Public XmlPrintNo As Integer
        Public Xml検索 As Integer
        Public Xml処理店舗 As Integer
        Public Xmlプリンター As String
        Public Xml週開始曜日 As Integer
        Public Xml下代表示 As Integer
        Public XmlTotalPage As Integer
    End Class
End Namespace
