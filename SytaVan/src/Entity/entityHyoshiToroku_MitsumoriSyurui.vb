' Holds one record of number, position, name, delete flag and registration and update stamps as a
' plain object whose properties read and write their fields directly.
Namespace Entity
Public Class entityHyoshiToroku_MitsumoriSyurui
#Region "メンバ"
    ''' <summary>
    ''' No and Ichi are text, not numbers, so comparing or sorting them goes character by character
    ''' and "10" comes before "9".
    ''' </summary>
    Private _No As String = String.Empty 'No
    Private _Ichi As String = String.Empty '位置
    Private _Meisyo As String = String.Empty '見積種類名称
    ''' <summary>
    ''' Starts at Integer.MinValue, not 0, so until a caller assigns DelFlg a new instance does not
    ''' read as 0, and a test for DelFlg = 0 treats it as not equal.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue '削除フラグ
    ''' <summary>
    ''' Both dates start as Date.MinValue, the same value Nothing would give.
    ''' </summary>
    Private _TorokuBi As Date = Date.MinValue '登録日
    Private _KoshinBi As Date = Date.MinValue '更新日
    Private _TorokuUser As String = String.Empty '登録者
    Private _KoshinUser As String = String.Empty '更新者

#End Region
#Region "プロパティ"
    Public Property No() As String
        Get
            Return Me._No
        End Get
        Set(ByVal value As String)
            Me._No = value
        End Set
    End Property

    Public Property Ichi() As String
        Get
            Return Me._Ichi
        End Get
        Set(ByVal value As String)
            Me._Ichi = value
        End Set
    End Property

    Public Property Meisyo() As String
        Get
            Return Me._Meisyo
        End Get
        Set(ByVal value As String)
            Me._Meisyo = value
        End Set
    End Property

    Public Property DelFlg() As Integer
        Get
            Return Me._DelFlg
        End Get
        Set(ByVal value As Integer)
            Me._DelFlg = value
        End Set
    End Property

    ''' <summary>
    ''' 登録日
    ''' </summary>
    Public Property TorokuBi() As Date
        Get
            Return Me._TorokuBi
        End Get
        Set(ByVal value As Date)
            Me._TorokuBi = value
        End Set
    End Property

    ''' <summary>
    ''' 更新日
    ''' </summary>
    Public Property KoshinBi() As Date
        Get
            Return Me._KoshinBi
        End Get
        Set(ByVal value As Date)
            Me._KoshinBi = value
        End Set
    End Property

    ''' <summary>
    ''' 登録者
    ''' </summary>
    Public Property TorokuUser() As String
        Get
            Return Me._TorokuUser
        End Get
        Set(ByVal value As String)
            Me._TorokuUser = value
        End Set
    End Property

    ''' <summary>
    ''' 更新者
    ''' </summary>
    Public Property KoshinUser() As String
        Get
            Return Me._KoshinUser
        End Get
        Set(ByVal value As String)
            Me._KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
