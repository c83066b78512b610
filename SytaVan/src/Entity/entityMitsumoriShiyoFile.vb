Namespace Entity
    ''' <summary>
    ''' Specification text per line with who created or updated it and when. It holds no estimate
    ''' number.
    ''' </summary>
    Public Class entityMitsumoriShiyoFile
        ''' <summary>
        ''' Starts at 0, the same as GyoNo.
        ''' </summary>
        Private _MeisaiTsunagiKbn As Int32 = 0
        ''' <summary>
        ''' GyoNo in entityMitsumoriMeisai is Decimal, so copying from it into this Int32 needs a
        ''' conversion, and CInt rounds a fractional value.
        ''' </summary>
        Private _GyoNo As Int32 = 0 '行№
        ''' <summary>
        ''' The specification text is stored whole, with no length limit or trimming here.
        ''' </summary>
        Private _MitsumoriShiyo As String = "" '見積仕様
        ''' <summary>
        ''' Date.MinValue until assigned.
        ''' </summary>
        Private _TorokuBi As Date = Nothing '登録日
        Private _KoshinBi As Date = Nothing '更新日
        Private _TorokuUser As String = "" '登録者
        Private _KoshinUser As String = "" '更新者
        Private _OldGyoNo As Int32 = 0 '旧行№

        ''' <summary>
        ''' The setter accepts any Int32 with no check against a set of allowed values.
        ''' </summary>
        Public Property MeisaiTsunagiKbn() As Int32
            Get
                Return _MeisaiTsunagiKbn
            End Get
            Set(value As Int32)
                _MeisaiTsunagiKbn = value
            End Set
        End Property

        Public Property GyoNo() As Int32
            Get
                Return _GyoNo
            End Get
            Set(value As Int32)
                _GyoNo = value
            End Set
        End Property

        Public Property MitsumoriShiyo() As String
            Get
                Return _MitsumoriShiyo
            End Get
            Set(value As String)
                _MitsumoriShiyo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Date.MinValue until assigned; TorokuBi and KoshinBi are set independently, so
        ''' KoshinBi may be earlier than TorokuBi.
        ''' </summary>
        Public Property TorokuBi() As Date
            Get
                Return _TorokuBi
            End Get
            Set(value As Date)
                _TorokuBi = value
            End Set
        End Property

        Public Property KoshinBi() As Date
            Get
                Return _KoshinBi
            End Get
            Set(value As Date)
                _KoshinBi = value
            End Set
        End Property

        ''' <summary>
        ''' User names are plain strings, "" on a new instance, and this class does not fill them
        ''' in.
        ''' </summary>
        Public Property TorokuUser() As String
            Get
                Return _TorokuUser
            End Get
            Set(value As String)
                _TorokuUser = value
            End Set
        End Property

        Public Property KoshinUser() As String
            Get
                Return _KoshinUser
            End Get
            Set(value As String)
                _KoshinUser = value
            End Set
        End Property
    End Class
End Namespace
