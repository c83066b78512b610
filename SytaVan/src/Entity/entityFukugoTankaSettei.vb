' Holds one setting row as plain fields with get/set properties: a file name, Ichi, ShiyoUmu, a
' CyuBunruiCode, two HasuuCyosei values and a comment. Nothing here applies those settings.
Namespace Entity
Public Class entityFukugoTankaSettei
    '複合単価設定
    Private _ShizaiMasterFileName As String = String.Empty '資材マスタファイル
    ''' <summary>
    ''' Ichi and ShiyoUmu start at Integer.MinValue, so reading them before assignment yields that
    ''' value rather than 0.
    ''' </summary>
    Private _Ichi As Integer = Integer.MinValue '位置
    Private _ShiyoUmu As Integer = Integer.MinValue '使用
    Private _CyuBunruiCode As String = String.Empty '中分類コード
    ''' <summary>
    ''' Both HasuuCyosei values are Strings, so any digit count or method code must be parsed by the
    ''' caller; the setters accept any text.
    ''' </summary>
    Private _HasuuCyoseiKeta As String = String.Empty '端数調整桁
    Private _HasuuCyoseiHoho As String = String.Empty '端数調整方法
    Private _Comment As String = String.Empty 'コメント

    ''' <summary>
    ''' The file name is stored as given; no path or existence check happens.
    ''' </summary>
    Public Property ShizaiMasterFileName() As String
        Get
            Return _ShizaiMasterFileName
        End Get
        Set(ByVal Value As String)
            _ShizaiMasterFileName = Value
        End Set
    End Property

    Public Property Ichi() As Integer
        Get
            Return _Ichi
        End Get
        Set(ByVal Value As Integer)
            _Ichi = Value
        End Set
    End Property

    Public Property ShiyoUmu() As Integer
        Get
            Return _ShiyoUmu
        End Get
        Set(ByVal Value As Integer)
            _ShiyoUmu = Value
        End Set
    End Property

    Public Property CyuBunruiCode() As String
        Get
            Return _CyuBunruiCode
        End Get
        Set(ByVal Value As String)
            _CyuBunruiCode = Value
        End Set
    End Property

    Public Property HasuuCyoseiKeta() As String
        Get
            Return _HasuuCyoseiKeta
        End Get
        Set(ByVal Value As String)
            _HasuuCyoseiKeta = Value
        End Set
    End Property

    Public Property HasuuCyoseiHoho() As String
        Get
            Return _HasuuCyoseiHoho
        End Get
        Set(ByVal Value As String)
            _HasuuCyoseiHoho = Value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal Value As String)
            _Comment = Value
        End Set
    End Property
End Class
End Namespace
