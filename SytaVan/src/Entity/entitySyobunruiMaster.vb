' Holds one record keyed by CyuBunruiCode, with an ordering text, a display text and an Integer
' Okiniiri value. Each property stores and returns its field unchanged.
Namespace Entity
''' <summary>
''' 小分類マスタのエンティティクラスです
''' </summary>
Public Class entitySyobunruiMaster

    Private _CyuBunruiCode As String = String.Empty
    ''' <summary>
    ''' SyobunruiNarabi is String, so ordering by it is text order: "10" sorts before "9" unless
    ''' callers pad or convert it.
    ''' </summary>
    Private _SyobunruiNarabi As String = String.Empty
    Private _SyoBunruiMeisyo As String = String.Empty
    ''' <summary>
    ''' Okiniiri is an Integer defaulting to 0, and no range is checked when it is set.
    ''' </summary>
    Private _Okiniiri As Integer = 0


    ''' <summary>
    ''' 中分類コードを取得または設定します
    ''' </summary>
    Public Property CyuBunruiCode As String
        Get
            Return _CyuBunruiCode
        End Get
        Set(value As String)
            _CyuBunruiCode = value
        End Set
    End Property


    ''' <summary>
    ''' 小分類並びを取得または設定します
    ''' </summary>
    Public Property SyobunruiNarabi As String
        Get
            Return _SyobunruiNarabi
        End Get
        Set(value As String)
            _SyobunruiNarabi = value
        End Set
    End Property


    ''' <summary>
    ''' 小分類名を取得または設定します
    ''' </summary>
    Public Property SyoBunruiMeisyo As String
        Get
            Return _SyoBunruiMeisyo
        End Get
        Set(value As String)
            _SyoBunruiMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' お気に入りを取得または設定します
    ''' </summary>
    Public Property Okiniiri As Integer
        Get
            Return _Okiniiri
        End Get
        Set(value As Integer)
            _Okiniiri = value
        End Set
    End Property
End Class
End Namespace
