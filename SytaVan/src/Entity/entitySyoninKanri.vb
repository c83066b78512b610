' Holds two plain record shapes whose properties each read and write one private field, with no
' validation, conversion or side effects. entitySyoninKanriGM carries ID, Name and IDU.
' entitySyoninKanriM carries TantoCD, GroupID and TantoCDU. Both classes also share the fields
' TorokuBi, KoshinBi, TorokuUser and KoshinUser. Neither class calls other code or refers to the
' other, so filling, matching and saving happen in callers. Defaults come from the field
' initializers rather than from a constructor.
Namespace Entity

''' <summary>
''' SQLite SyoninKanriGMグループマスタテーブル用 EntityClass
''' </summary>
Public Class entitySyoninKanriGM

    ''' <summary>
    ''' String fields start as empty strings, so callers can read Length or compare before any
    ''' setter runs. A setter given Nothing will still store Nothing.
    ''' </summary>
    Private _ID As String = ""
    Private _Name As String = ""
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue, so an unset TorokuBi or KoshinBi reads as
    ''' that minimum value rather than as a missing date. Callers testing whether a date was set
    ''' must compare against Date.MinValue.
    ''' </summary>
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    Private _TorokuUser As String = ""
    Private _KoshinUser As String = ""
    ''' <summary>
    ''' IDU is held separately from ID, and no code here copies one into the other, so changing ID
    ''' leaves IDU as it was.
    ''' </summary>
    Private _IDU As String = ""

#Region "Public変数"
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As Date)
            _TorokuBi = Value
        End Set
    End Property
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As Date)
            _KoshinBi = Value
        End Set
    End Property
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            _TorokuUser = Value
        End Set
    End Property
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property
    Public Property IDU() As String
        Get
            Return _IDU
        End Get
        Set(ByVal Value As String)
            _IDU = Value
        End Set
    End Property
#End Region

End Class


''' <summary>
''' SQLite SyoninKanriMデータテーブル用 EntityClass
''' </summary>
Public Class entitySyoninKanriM
    Private _TantoCD As String = ""
    ''' <summary>
    ''' GroupID is a String, the same type as entitySyoninKanriGM.ID, but nothing here checks it
    ''' against any group instance.
    ''' </summary>
    Private _GroupID As String = ""
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    Private _TorokuUser As String = ""
    Private _KoshinUser As String = ""
    ''' <summary>
    ''' TantoCDU is independent of TantoCD, as IDU is of ID in the group class, so setting TantoCD
    ''' does not update it.
    ''' </summary>
    Private _TantoCDU As String = ""

#Region "Public変数"

    Public Property TantoCD() As String
        Get
            Return _TantoCD
        End Get
        Set(ByVal Value As String)
            _TantoCD = Value
        End Set
    End Property
    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As String)
            _GroupID = Value
        End Set
    End Property
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As Date)
            _TorokuBi = Value
        End Set
    End Property
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As Date)
            _KoshinBi = Value
        End Set
    End Property
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            _TorokuUser = Value
        End Set
    End Property
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property
    Public Property TantoCDU() As String
        Get
            Return _TantoCDU
        End Get
        Set(ByVal Value As String)
            _TantoCDU = Value
        End Set
    End Property

#End Region

End Class

End Namespace
