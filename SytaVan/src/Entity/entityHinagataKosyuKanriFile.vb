' Holds one row of HinagataKosyu management data: a row number, MeisaiTsunagiKubun, a name and
' audit fields, each behind a get/set property. GyoNo and OldGyoNo are kept side by side, and
' nothing in the class copies one into the other.
Namespace Entity
Public Class entityHinagataKosyuKanriFile
    'No. 20100113001 Add Start
    Private _GyoNo As Integer = Integer.MinValue
    Private _MeisaiTsunagiKubun As Integer = Integer.MinValue
    Private _HinagataMeisyo As String = String.Empty
    Private _TorokuBi As Date = Nothing
    ''' <summary>
    ''' The literal here is Date.MinValue, the same value TorokuBi gets from Nothing, so both dates
    ''' read equal on a new instance.
    ''' </summary>
    Private _KoshinBi As Date = #1/1/0001#
    Private _TorokuUser As String = ""
    Private _KoshinUser As String = ""
    Private _OldGyoNo As Integer = 0 '2010.06.02 Add

    Public Property GyoNo() As Integer
        Get
            Return _GyoNo
        End Get
        Set(ByVal value As Integer)
            _GyoNo = value
        End Set
    End Property

    Public Property MeisaiTsunagiKubun() As Integer
        Get
            Return _MeisaiTsunagiKubun
        End Get
        Set(ByVal value As Integer)
            _MeisaiTsunagiKubun = value
        End Set
    End Property

    Public Property HinagataMeisyo() As String
        Get
            Return _HinagataMeisyo
        End Get
        Set(ByVal value As String)
            _HinagataMeisyo = value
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
    ''' <summary>
    ''' Setting GyoNo does not touch OldGyoNo; each must be assigned on its own.
    ''' </summary>
    Public Property OldGyoNo() As Integer
        Get
            Return _OldGyoNo
        End Get
        Set(ByVal value As Integer)
            _OldGyoNo = value
        End Set
    End Property
    'No. 20100113001 Add End
End Class
End Namespace
