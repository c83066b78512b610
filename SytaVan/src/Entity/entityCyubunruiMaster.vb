' Holds one row of CyuBunrui master data as plain fields behind get/set properties, with no
' validation or derived values. The Integer fields start at Integer.MinValue rather than 0, so
' code that reads Hyoji, Okiniiri or DelFlg before assignment gets Integer.MinValue.
Namespace Entity
Public Class entityCyubunruiMaster

    Private _DaibunruiCode As String = String.Empty   '大分類コード
    Private _CyuBunruiCode As String = String.Empty   '中分類コード
    Private _CyuBunruiMeisyo As String = String.Empty '中分類名称
    ''' <summary>
    ''' A caller that tests Hyoji = 0 or Hyoji = 1 on an unfilled instance gets False both times,
    ''' since the initializer is Integer.MinValue.
    ''' </summary>
    Private _Hyoji As Integer = Integer.MinValue  '表示
    Private _Okiniiri As Integer = Integer.MinValue 'お気に入り
    ''' <summary>
    ''' ZeiRitsu is text, not a number, so any arithmetic on it needs a conversion by the caller.
    ''' </summary>
    Private _ZeiRitsu As String = String.Empty '税率
    ''' <summary>
    ''' MakerURL is stored as given; no format check is made.
    ''' </summary>
    Private _MakerURL As String = String.Empty 'MakerURL

    Private _DelFlg As Integer = Integer.MinValue  '削除フラグ
    Private _TorokuBi As Date = Nothing      '登録日
    Private _KoshinBi As Date = Nothing      '更新日
    Private _TorokuUser As String = String.Empty    '登録者
    Private _KoshinUser As String = String.Empty    '更新者
    ''' <summary>
    ''' DaibunruiMei is a separate text field. Setting DaibunruiCode does not look it up or change
    ''' it, so the two can disagree.
    ''' </summary>
    Private _DaibunruiMei As String = String.Empty  'CL0056[中分類マスタ検索] 元の名称は MassMeisyo
    ''' <summary>
    ''' CyuBunruiCode2 has its own storage: setting CyuBunruiCode does not copy into it, and both
    ''' start empty.
    ''' </summary>
    Private _CyuBunruiCode2 As String = String.Empty   '中分類コード

    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(ByVal value As String)
            _DaibunruiCode = value
        End Set
    End Property

    Public Property CyuBunruiCode() As String
        Get
            Return _CyuBunruiCode
        End Get
        Set(ByVal value As String)
            _CyuBunruiCode = value
        End Set
    End Property

    Public Property CyuBunruiMeisyo() As String
        Get
            Return _CyuBunruiMeisyo
        End Get
        Set(ByVal value As String)
            _CyuBunruiMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Integer.MinValue until the setter has run at least once.
    ''' </summary>
    Public Property Hyoji() As Integer
        Get
            Return _Hyoji
        End Get
        Set(ByVal value As Integer)
            _Hyoji = value
        End Set
    End Property

    Public Property Okiniiri() As Integer
        Get
            Return _Okiniiri
        End Get
        Set(ByVal value As Integer)
            _Okiniiri = value
        End Set
    End Property

    Public Property ZeiRitsu() As String
        Get
            Return _ZeiRitsu
        End Get
        Set(ByVal value As String)
            _ZeiRitsu = value
        End Set
    End Property

    Public Property MakerURL() As String
        Get
            Return _MakerURL
        End Get
        Set(ByVal value As String)
            _MakerURL = value
        End Set
    End Property

    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal value As Integer)
            _DelFlg = value
        End Set
    End Property

    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As Date)
            _TorokuBi = value
        End Set
    End Property

    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal value As Date)
            _KoshinBi = value
        End Set
    End Property

    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal value As String)
            _TorokuUser = value
        End Set
    End Property

    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal value As String)
            _KoshinUser = value
        End Set
    End Property

    Public Property DaibunruiMei() As String
        Get
            Return _DaibunruiMei
        End Get
        Set(ByVal value As String)
            _DaibunruiMei = value
        End Set
    End Property

    Public Property CyuBunruiCode2() As String
        Get
            Return _CyuBunruiCode2
        End Get
        Set(ByVal value As String)
            _CyuBunruiCode2 = value
        End Set
    End Property

End Class
End Namespace
