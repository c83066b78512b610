' Holds one record with a CD, a Meisyo, a FileName, a ServerName, a deletion flag and the audit
' dates and users. Each property returns and stores its field unchanged, with no validation. The
' string fields start empty, the dates at Date.MinValue and the flag at Integer.MinValue.
Namespace Entity
''' <summary>
''' 資材マスター名称ファイルのエンティティクラスです
''' </summary>
Public Class entityShizaiMasterMeisyoFile

    ''' <summary>
    ''' String fields default to String.Empty, so their getters return empty text until a caller
    ''' assigns something else.
    ''' </summary>
    Private _CD As String = String.Empty
    Private _Meisyo As String = String.Empty
    ''' <summary>
    ''' FileName and ServerName are independent strings. This class never joins them into a path or
    ''' checks that either exists.
    ''' </summary>
    Private _FileName As String = String.Empty
    Private _ServerName As String = String.Empty
    ''' <summary>
    ''' Integer.MinValue marks a flag that was never assigned, so it cannot be confused with a real
    ''' 0.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue
    ''' <summary>
    ''' TorokuBi and KoshinBi both start at Date.MinValue and are not set automatically.
    ''' </summary>
    Private _TorokuBi As Date = Date.MinValue
    Private _KoshinBi As Date = Date.MinValue
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty

    ''' <summary>
    ''' コードを取得または設定します
    ''' </summary>
    Public Property CD As String
        Get
            Return _CD
        End Get
        Set(value As String)
            _CD = value
        End Set
    End Property

    ''' <summary>
    ''' 名称を取得または設定します
    ''' </summary>
    Public Property Meisyo As String
        Get
            Return _Meisyo
        End Get
        Set(value As String)
            _Meisyo = value
        End Set
    End Property

    ''' <summary>
    ''' ファイル名を取得または設定します
    ''' </summary>
    Public Property FileName As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
        End Set
    End Property

    ''' <summary>
    ''' サーバー名を取得または設定します
    ''' </summary>
    Public Property ServerName As String
        Get
            Return _ServerName
        End Get
        Set(value As String)
            _ServerName = value
        End Set
    End Property

    ''' <summary>
    ''' 削除フラグを取得または設定します
    ''' </summary>
    Public Property DelFlg As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            ' The setter accepts any Integer, so values other than the default and those used by
            ' callers are stored as given.
            _DelFlg = value
        End Set
    End Property

    ''' <summary>
    ''' 登録日を取得または設定します
    ''' </summary>
    Public Property TorokuBi As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property

    ''' <summary>
    ''' 更新日を取得または設定します
    ''' </summary>
    Public Property KoshinBi As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property

    ''' <summary>
    ''' 登録者を取得または設定します
    ''' </summary>
    Public Property TorokuUser As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property

    ''' <summary>
    ''' 更新者を取得または設定します
    ''' </summary>
    Public Property KoshinUser As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property
End Class
End Namespace
