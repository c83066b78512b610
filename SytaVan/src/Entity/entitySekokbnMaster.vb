' Carries one construction-category master record: a category code and name, a second category
' string, audit dates and users, and a deletion flag whose values are named by the nested
' DelFlgData enum. Unlike the SekisanShiryo entities, its DelFlg starts at 0, which equals
' DelFlgData.isAlive. Every property passes its value straight through to a private field without
' validation.
Namespace Entity
''' <summary>施工区分マスター クラス</summary>
Public Class entitySekokbnMaster

    ''' <summary>施工区分</summary>
    Private _SekoKbn As String = String.Empty
    Public Property SekoKbn() As String
        Get
            Return _SekoKbn
        End Get
        Set(value As String)
            _SekoKbn = value
        End Set
    End Property

    ''' <summary>名称</summary>
    Private _Meisyo As String = String.Empty
    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(value As String)
            _Meisyo = value
        End Set
    End Property

    ''' <summary>登録日</summary>
    Private _TorokuBi As Date = Nothing
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property

    ''' <summary>更新日</summary>
    Private _KoshinBi As Date = Nothing
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property

    ''' <summary>登録者</summary>
    Private _TorokuUser As String = String.Empty
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property

    ''' <summary>更新者</summary>
    Private _KoshinUser As String = String.Empty
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property

    ''' <summary>削除フラグの値</summary>
    Public Enum DelFlgData
        ''' <summary>
        ''' isAlive is 0, the value DelFlg starts with, so a new instance reads as not deleted.
        ''' </summary>
        isAlive = 0
        isDelete = 1
    End Enum

    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = 0
    ''' <summary>
    ''' DelFlg is typed Integer rather than DelFlgData, so values other than 0 and 1 can be stored.
    ''' Comparisons against the enum members need them converted to Integer.
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property

    ''' <summary>施工区分2</summary>
    Private _SekoKbn2 As String = String.Empty
    ''' <summary>
    ''' SekoKbn2 is stored separately from SekoKbn, and setting one leaves the other unchanged.
    ''' </summary>
    Public Property SekoKbn2() As String
        Get
            Return _SekoKbn2
        End Get
        Set(value As String)
            _SekoKbn2 = value
        End Set
    End Property

End Class
End Namespace
