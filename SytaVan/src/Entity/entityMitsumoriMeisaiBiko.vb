' Carries one record's values (two row numbers, a name, two rates, a delete flag, and who
' registered or updated it and when) as plain get/set properties over private fields, with no
' validation or logic of its own. Each property reads and writes only its own field, so setting
' one never changes another. Fields start at fixed initial values, not zero everywhere: integers
' at Int32.MinValue, strings at String.Empty, the Decimal rates at 0, and the dates at
' DateTime.MinValue.
Namespace Entity
    Public Class entityMitsumoriMeisaiBiko
        ''' <summary>
        ''' Integer fields start at Int32.MinValue (-2147483648) rather than 0, so a value never
        ''' assigned can be told apart from a real 0 by comparing against Int32.MinValue.
        ''' </summary>
        Private _No As Int32 = Int32.MinValue '№
        Private _GyoIchi As Int32 = Int32.MinValue '行位置
        Private _BikoMeisyo As String = String.Empty '備考名称
        ''' <summary>
        ''' Assigning Nothing to a Decimal yields 0D, so both rates start at zero, unlike the
        ''' integer fields with their Int32.MinValue start.
        ''' </summary>
        Private _BugakariCyoseiRitsu As Decimal = Nothing '歩掛調整率
        Private _TankaCyoseiRitsu As Decimal = Nothing '単価調整率
        Private _DelFlg As Int32 = Int32.MinValue '削除フラグ
        ''' <summary>
        ''' Nothing for a DateTime is DateTime.MinValue, so both dates read as that value until
        ''' assigned.
        ''' </summary>
        Private _TorokuBi As DateTime = Nothing '登録日
        Private _KoshinBi As DateTime = Nothing '更新日
        Private _TorokuUser As String = String.Empty '登録者
        Private _KoshinUser As String = String.Empty '更新者
        Private _GyoIchi2 As Int32 = Int32.MinValue '行位置(M3Biko_Odr){2020/06/11 Add}

        Public Property No() As Int32
            Get
                Return Me._No
            End Get
            Set(ByVal value As Int32)
                Me._No = value
            End Set
        End Property

        Public Property GyoIchi() As Int32
            Get
                Return Me._GyoIchi
            End Get
            Set(ByVal value As Int32)
                Me._GyoIchi = value
            End Set
        End Property

        Public Property BikoMeisyo() As String
            Get
                Return Me._BikoMeisyo
            End Get
            Set(ByVal value As String)
                Me._BikoMeisyo = value
            End Set
        End Property

        Public Property BugakariCyoseiRitsu() As Decimal
            Get
                Return Me._BugakariCyoseiRitsu
            End Get
            Set(ByVal value As Decimal)
                Me._BugakariCyoseiRitsu = value
            End Set
        End Property

        ''' <summary>
        ''' The property is typed String over a Decimal field, so the getter turns the rate into
        ''' text using the current culture, and the setter converts incoming text to Decimal; text
        ''' that is not a number, including an empty string, raises InvalidCastException on
        ''' assignment.
        ''' </summary>
        Public Property TankaCyoseiRitsu() As String
            Get
                Return Me._TankaCyoseiRitsu
            End Get
            Set(ByVal value As String)
                Me._TankaCyoseiRitsu = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as Int32 rather than Boolean, and starting at Int32.MinValue, so an unset flag is
        ''' neither 0 nor 1.
        ''' </summary>
        Public Property DelFlg() As Int32
            Get
                Return Me._DelFlg
            End Get
            Set(ByVal value As Int32)
                Me._DelFlg = value
            End Set
        End Property

        Public Property TorokuBi() As DateTime
            Get
                Return Me._TorokuBi
            End Get
            Set(ByVal value As DateTime)
                Me._TorokuBi = value
            End Set
        End Property

        Public Property KoshinBi() As DateTime
            Get
                Return Me._KoshinBi
            End Get
            Set(ByVal value As DateTime)
                Me._KoshinBi = value
            End Set
        End Property

        Public Property TorokuUser() As String
            Get
                Return Me._TorokuUser
            End Get
            Set(ByVal value As String)
                Me._TorokuUser = value
            End Set
        End Property

        Public Property KoshinUser() As String
            Get
                Return Me._KoshinUser
            End Get
            Set(ByVal value As String)
                Me._KoshinUser = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of GyoIchi: each has its own field, and both start at Int32.MinValue.
        ''' </summary>
        Public Property GyoIchi2() As Int32
            Get
                Return Me._GyoIchi2
            End Get
            Set(ByVal value As Int32)
                Me._GyoIchi2 = value
            End Set
        End Property
    End Class

End Namespace
