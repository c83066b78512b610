' Holds one record tied to a MitsumoriNo. It carries a SyoninKbn, a GyoIchi position, two status
' strings, a TantoCD with its TantoName, a SyoriDate, two free-text fields and the usual audit
' fields. Each property is a direct get/set over its own field without validation or side effects,
' so assignment order never matters. Integers default to Integer.MinValue, strings to String.Empty
' and Dates to Date.MinValue, so only the Integer fields can show that they were never set.
Namespace Entity
Public Class entityMitsumoriHyoshi5
    Private _MitsumoriNo As String = String.Empty
    ''' <summary>
    ''' SyoninKbn and GyoIchi start at Integer.MinValue, so a GyoIchi of 0 is always a value some
    ''' caller assigned.
    ''' </summary>
    Private _SyoninKbn As Integer = Integer.MinValue
    Private _GyoIchi As Integer = Integer.MinValue
    ''' <summary>
    ''' JyotaiCD and JyokyoFlg are held as strings, so "1" and "01" are different values to any
    ''' comparison made on them.
    ''' </summary>
    Private _JyotaiCD As String = String.Empty
    Private _JyokyoFlg As String = String.Empty
    Private _TantoCD As String = String.Empty
    ''' <summary>
    ''' TantoName is stored separately from TantoCD; nothing here keeps the name in step with the
    ''' code when either one changes.
    ''' </summary>
    Private _TantoName As String = String.Empty
    ''' <summary>
    ''' SyoriDate reads as Date.MinValue until assigned.
    ''' </summary>
    Private _SyoriDate As Date = Nothing
    Private _Biko As String = String.Empty
    Private _Comment As String = String.Empty
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty
    Private _DelFlg As Integer = Integer.MinValue

    ''' <summary>
    '''見積番号
    ''' </summary>
    Public Property MitsumoriNo() As String
        Get
            Return Me._MitsumoriNo
        End Get
        Set(ByVal Value As String)
            Me._MitsumoriNo = Value
        End Set
    End Property

    ''' <summary>
    '''承認区分
    ''' </summary>
    Public Property SyoninKbn() As Integer
        Get
            Return Me._SyoninKbn
        End Get
        Set(ByVal Value As Integer)
            Me._SyoninKbn = Value
        End Set
    End Property

    ''' <summary>
    '''行位置
    ''' </summary>
    Public Property GyoIchi() As Integer
        Get
            Return Me._GyoIchi
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is stored, including negatives, and no uniqueness among rows is checked
            ' here.
            Me._GyoIchi = Value
        End Set
    End Property

    ''' <summary>
    '''状態
    ''' </summary>
    Public Property JyotaiCD() As String
        Get
            Return Me._JyotaiCD
        End Get
        Set(ByVal Value As String)
            Me._JyotaiCD = Value
        End Set
    End Property

    ''' <summary>
    '''状況フラグ
    ''' </summary>
    Public Property JyokyoFlg() As String
        Get
            Return Me._JyokyoFlg
        End Get
        Set(ByVal Value As String)
            Me._JyokyoFlg = Value
        End Set
    End Property

    ''' <summary>
    '''担当者CD
    ''' </summary>
    Public Property TantoCD() As String
        Get
            Return Me._TantoCD
        End Get
        Set(ByVal Value As String)
            Me._TantoCD = Value
        End Set
    End Property

    ''' <summary>
    '''担当者名
    ''' </summary>
    Public Property TantoName() As String
        Get
            Return Me._TantoName
        End Get
        Set(ByVal Value As String)
            Me._TantoName = Value
        End Set
    End Property

    ''' <summary>
    '''処理日
    ''' </summary>
    Public Property SyoriDate() As Date
        Get
            Return Me._SyoriDate
        End Get
        Set(ByVal Value As Date)
            Me._SyoriDate = Value
        End Set
    End Property

    ''' <summary>
    '''備考
    ''' </summary>
    Public Property Biko() As String
        Get
            Return Me._Biko
        End Get
        Set(ByVal Value As String)
            ' No length limit or trimming is applied to Biko or Comment.
            Me._Biko = Value
        End Set
    End Property

    ''' <summary>
    '''コメント
    ''' </summary>
    Public Property Comment() As String
        Get
            Return Me._Comment
        End Get
        Set(ByVal Value As String)
            Me._Comment = Value
        End Set
    End Property

    ''' <summary>
    '''登録日
    ''' </summary>
    Public Property TorokuBi() As Date
        Get
            Return Me._TorokuBi
        End Get
        Set(ByVal Value As Date)
            Me._TorokuBi = Value
        End Set
    End Property

    ''' <summary>
    '''更新日
    ''' </summary>
    Public Property KoshinBi() As Date
        Get
            Return Me._KoshinBi
        End Get
        Set(ByVal Value As Date)
            Me._KoshinBi = Value
        End Set
    End Property

    ''' <summary>
    '''登録者
    ''' </summary>
    Public Property TorokuUser() As String
        Get
            Return Me._TorokuUser
        End Get
        Set(ByVal Value As String)
            Me._TorokuUser = Value
        End Set
    End Property

    ''' <summary>
    '''更新者
    ''' </summary>
    Public Property KoshinUser() As String
        Get
            Return Me._KoshinUser
        End Get
        Set(ByVal Value As String)
            Me._KoshinUser = Value
        End Set
    End Property

    ''' <summary>
    '''削除フラグ
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return Me._DelFlg
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, so DelFlg can hold values other than 0 and 1.
            Me._DelFlg = Value
        End Set
    End Property

End Class
End Namespace
