' Holds one detail line as a mutable record. It carries the integers MeisaiTsunagiKbn and GyoNo, a
' Sentaku flag, a name, two Decimal Kakeritsu values and Keisanshiki text, plus the Toroku/Koshin
' fields and an OldIchi position. All properties pass straight through to private fields, and the
' constructor sets every default.
Namespace Entity
''' <summary>
''' SQLite 点検見積書経費計算式明細ファイルテーブル用 EntityClass
''' </summary>
Public Class entityTenkenKeihikeisanMeisaiFile
    Private _MeisaiTsunagiKbn As Integer
    Private _GyoNo As Integer
    ''' <summary>
    ''' Sentaku starts False; the class only stores it and does not react when it changes.
    ''' </summary>
    Private _Sentaku As Boolean
    Private _Meisyo As String
    Private _KikiKakeritsu As Decimal
    Private _SogoKakeritsu As Decimal
    ''' <summary>
    ''' Keisanshiki is stored as raw text; nothing here parses or evaluates it.
    ''' </summary>
    Private _Keisanshiki As String

    Private _TorokuBi As Date
    Private _KoshinBi As Date
    Private _TorokuUser As String
    Private _KoshinUser As String

    '追加時に使用（チェックが入る処理があるためソート不能になるためその対策）
    Private _OldIchi As Integer


    Public Sub New()
        _MeisaiTsunagiKbn = 0
        _GyoNo = 0
        _Sentaku = False
        _Meisyo = ""
        ' Assigning Nothing to a Decimal yields 0D, so both Kakeritsu values start at 0. An unset
        ' value cannot be told apart from an explicit 0.
        _KikiKakeritsu = Nothing
        _SogoKakeritsu = Nothing
        _Keisanshiki = ""

        _TorokuBi = Nothing
        _KoshinBi = Nothing
        _TorokuUser = ""
        _KoshinUser = ""

        _OldIchi = 0
    End Sub
#Region "Public変数"


    Public Property MeisaiTsunagiKbn() As Integer
        Get
            Return _MeisaiTsunagiKbn
        End Get
        Set(ByVal Value As Integer)
            _MeisaiTsunagiKbn = Value
        End Set
    End Property

    ''' <summary>
    ''' GyoNo is an Integer here, whereas entityTenkenMitsumoriMeisai uses a Decimal GyoNo. A value
    ''' such as 1.5 moved from there to here cannot be kept exactly and must be rounded by the
    ''' caller.
    ''' </summary>
    Public Property GyoNo() As Integer
        Get
            Return _GyoNo
        End Get
        Set(ByVal Value As Integer)
            _GyoNo = Value
        End Set
    End Property

    Public Property Sentaku() As Boolean
        Get
            Return _Sentaku
        End Get
        Set(ByVal Value As Boolean)
            _Sentaku = Value
        End Set
    End Property

    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(ByVal Value As String)
            _Meisyo = Value
        End Set
    End Property

    Public Property KikiKakeritsu() As Decimal
        Get
            Return _KikiKakeritsu
        End Get
        Set(ByVal Value As Decimal)
            _KikiKakeritsu = Value
        End Set
    End Property

    Public Property SogoKakeritsu() As Decimal
        Get
            Return _SogoKakeritsu
        End Get
        Set(ByVal Value As Decimal)
            _SogoKakeritsu = Value
        End Set
    End Property

    Public Property Keisanshiki() As String
        Get
            Return _Keisanshiki
        End Get
        Set(ByVal Value As String)
            _Keisanshiki = Value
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

    ''' <summary>
    ''' OldIchi starts at 0, and GyoNo's setter never updates it. A caller that renumbers rows must
    ''' copy the old position itself before changing GyoNo.
    ''' </summary>
    Public Property OldIchi() As Integer
        Get
            Return _OldIchi
        End Get
        Set(ByVal Value As Integer)
            _OldIchi = Value
        End Set
    End Property
#End Region

End Class
End Namespace
