' Holds one DaiBunrui master row in private fields, exposed through get/set properties that store
' values unchanged. DelFlg starts at Integer.MinValue, and TorokuBi and KoshinBi start at
' Date.MinValue because Date is a value type assigned Nothing.
Namespace Entity
Public Class entityDaibunruiMaster

    Private _DaibunruiCode As String = String.Empty   '大分類コード
    Private _DaiBunruiMeisyo As String = String.Empty '大分類名称
    Private _DelFlg As Integer = Integer.MinValue  '削除フラグ
    Private _TorokuBi As Date = Nothing      '登録日
    Private _KoshinBi As Date = Nothing      '更新日
    Private _TorokuUser As String = String.Empty    '登録者
    Private _KoshinUser As String = String.Empty    '更新者
    ''' <summary>
    ''' DaibunruiCode2 is independent of DaibunruiCode: assigning one never changes the other, so a
    ''' caller that needs both must set both.
    ''' </summary>
    Private _DaibunruiCode2 As String = String.Empty

    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(ByVal value As String)
            _DaibunruiCode = value
        End Set
    End Property

    Public Property DaiBunruiMeisyo() As String
        Get
            Return _DaiBunruiMeisyo
        End Get
        Set(ByVal value As String)
            _DaiBunruiMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' A fresh instance returns Integer.MinValue here, not 0, so a test for DelFlg = 0 is False
    ''' until the flag is set.
    ''' </summary>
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

    ''' <summary>
    ''' The user fields are not filled by this class; they stay empty until assigned.
    ''' </summary>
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

    Public Property DaibunruiCode2() As String
        Get
            Return _DaibunruiCode2
        End Get
        Set(ByVal value As String)
            _DaibunruiCode2 = value
        End Set
    End Property

End Class
End Namespace
