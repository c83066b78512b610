' Holds two string properties, Rank and PatternMeisyo, both starting empty.
Namespace Entity
Public Class entityRankRenkeiSettei
    'ランク連携設定マスタ
#Region " プロパティ "
    Public Property Rank As String = String.Empty
    Public Property PatternMeisyo As String = String.Empty
#End Region

End Class
End Namespace
