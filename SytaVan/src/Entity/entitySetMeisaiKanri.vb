' Holds the header data for a set of detail records as mutable state. It keeps a GyoNo and its
' OldGyoNo, a MeisaiTsunagiKbn, HinagataMei, TorokuDate, Bunrui, Biko and the common audit fields.
' Each property stores and returns its field with no checks or derived values.
Namespace Entity
Public Class entitySetMeisaiKanri
    ''' <summary>
    ''' GyoNo and MeisaiTsunagiKbn are Integers defaulting to 0, matching the same-named members of
    ''' entitySetMeisaiFile.
    ''' </summary>
    Private _GyoNo As Integer = 0
    Private _MeisaiTsunagiKbn As Integer = 0
    Private _HinagataMei As String = String.Empty
    ''' <summary>
    ''' TorokuDate is separate from the audit TorokuBi. Both start at Date.MinValue, and neither is
    ''' set from the other.
    ''' </summary>
    Private _TorokuDate As Date = Date.MinValue
    Private _Bunrui As String = String.Empty
    Private _Biko As String = String.Empty
    Private _TorokuBi As Date = Date.MinValue
    Private _KoshinBi As Date = Date.MinValue
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty
    ''' <summary>
    ''' DelFlg starts at Integer.MinValue, not 0, so an instance whose flag was never assigned can
    ''' be told apart from one explicitly set to 0.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue
    ''' <summary>
    ''' OldGyoNo keeps its value when GyoNo changes and moves only through its own setter.
    ''' </summary>
    Private _OldGyoNo As Integer = 0
    Public Property GyoNo As Integer
        Get
            Return _GyoNo
        End Get
        Set(value As Integer)
            _GyoNo = value
        End Set
    End Property
    Public Property MeisaiTsunagiKbn As Integer
        Get
            Return _MeisaiTsunagiKbn
        End Get
        Set(value As Integer)
            _MeisaiTsunagiKbn = value
        End Set
    End Property
    Public Property HinagataMei As String
        Get
            Return _HinagataMei
        End Get
        Set(value As String)
            _HinagataMei = value
        End Set
    End Property
    Public Property TorokuDate As Date
        Get
            Return _TorokuDate
        End Get
        Set(value As Date)
            _TorokuDate = value
        End Set
    End Property
    Public Property Bunrui As String
        Get
            Return _Bunrui
        End Get
        Set(value As String)
            _Bunrui = value
        End Set
    End Property
    Public Property Biko As String
        Get
            Return _Biko
        End Get
        Set(value As String)
            _Biko = value
        End Set
    End Property
    Public Property TorokuBi As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property
    Public Property KoshinBi As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property
    Public Property TorokuUser As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property
    Public Property KoshinUser As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Integer.MinValue until a caller assigns a flag.
    ''' </summary>
    Public Property DelFlg As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property
    Public Property OldGyoNo As Integer
        Get
            Return _OldGyoNo
        End Get
        Set(value As Integer)
            _OldGyoNo = value
        End Set
    End Property
End Class
End Namespace
